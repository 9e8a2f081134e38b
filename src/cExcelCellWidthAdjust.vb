Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Module cExcelCellWidthAdjust

    ''' <summary>
    ''' Pairs a generated layout name, which is the lookup key in the file, with its width
    ''' adjustment.
    ''' </summary>
    Public Structure CellWidthAdust
        Dim CellWidthAdujstLayoutName As String
        Dim CellWidthAdjust As Single
    End Structure

    ''' <summary>
    ''' Column layout recorded for one sheet; the sheet number picks the slot in m_ExcelColInfo.
    ''' </summary>
    Public Structure ExcelColInfo
        Dim LayoutNum As Integer
        Dim TateNum As Integer
        Dim YokoNum As Integer
        Dim TotalCol As Integer
    End Structure

    ''' <summary>
    ''' Grown on demand by SetExcelSaveColInfo; slot 0 holds sheet 1.
    ''' </summary>
    Public m_ExcelColInfo() As ExcelColInfo
#Region "Publicメソッド"
    Const m_CellWidthAdjustFileName As String = "LayoutCellWidthAdjust.dat"
    ''' <summary>
    ''' First subscript of m_CellWidthAdjustArray; the tate and yoko halves are handled and written
    ''' separately.
    ''' </summary>
    Const TateIndex As Integer = 0
    Const YokoIndex As Integer = 1

    Public Function GetCellWidthAdjustFilePath() As String
        Dim fileName As String
        ' Joins the settings folder and the fixed file name with m_strPathSeparatorChar, so every
        ' reader and writer here uses the same file.
        fileName = GetSettingFileFolderPath() & m_strPathSeparatorChar & m_CellWidthAdjustFileName
        GetCellWidthAdjustFilePath = fileName

    End Function

    ''' <summary>
    ''' Two rows of 24 entries each, one per style and layout pair (4 styles times 6 layouts); the
    ''' second subscript is LayoutNum + StyleNum * 6.
    ''' </summary>
    Public m_CellWidthAdjustArray(1, 24 - 1) As CellWidthAdust

    Public Sub PreSetCellWidthAdjustArray()
        Dim TateNum As Integer
        Dim YokoNum As Integer
        Dim StyleNum As Integer
        Dim PageNum As Integer
        Dim LayoutNum As Integer

        Dim CellWidthAdjust As CellWidthAdust

        ' Both rows get identical names and zero values, so a layout with no saved adjustment
        ' starts at 0.
        For PageNum = TateIndex To YokoIndex
            For StyleNum = 0 To 3
                For LayoutNum = 0 To 5
                    TateNum = tmStyle(StyleNum, LayoutNum, 0).tmTatenum
                    YokoNum = tmStyle(StyleNum, LayoutNum, 0).tmYokonum
                    ' For example, StyleNum 1 with 2 and 3 from tmStyle gives "スタイル2 /縦2横3"; equal
                    ' names act as the same key when lists are merged.
                    CellWidthAdjust.CellWidthAdujstLayoutName = "スタイル" & StyleNum + 1 & Space(1) & "/縦" & TateNum & "横" & YokoNum
                    CellWidthAdjust.CellWidthAdjust = 0
                    ' For example, style 2 and layout 4 go to slot 4 + 2 * 6 = 16.
                    m_CellWidthAdjustArray(PageNum, LayoutNum + StyleNum * 6) = CellWidthAdjust
                Next
            Next
        Next
    End Sub

    Private Function SetCellWidthAdjustArray() As Boolean
        Dim TateLayoutNameColl As New System.Collections.ArrayList
        Dim TateCellWidthAdjustColl As New System.Collections.ArrayList
        Dim YokoLayoutNameColl As New System.Collections.ArrayList
        Dim YokoCellWidthAdjustColl As New System.Collections.ArrayList
        Dim strDataAL As New System.Collections.ArrayList
        Dim strFilePath As String
        Dim oStreamWriter As System.IO.StreamWriter = Nothing
        Dim CellWidthAdjust As CellWidthAdust
        Dim i As Integer

        strFilePath = GetCellWidthAdjustFilePath()

        ' Resets the table before merging, so each slot has a name and a zero value even if
        ' reading the file fails.
        Call PreSetCellWidthAdjustArray()
        ' Returns early when the file cannot be read, so the function's default result, False, is
        ' what the caller gets.
        If ReadCellWidthAdjust(strDataAL) = False Then
            Exit Function
        End If
        Call SetTateYokoArrayList(strDataAL, TateLayoutNameColl, TateCellWidthAdjustColl, YokoLayoutNameColl, YokoCellWidthAdjustColl)
        ' The raw lines are no longer needed once they are split into the section lists.
        If Not strDataAL Is Nothing Then
            strDataAL.Clear()
        End If

        For i = 0 To GetUbound(m_CellWidthAdjustArray, 1)
            CellWidthAdjust = m_CellWidthAdjustArray(TateIndex, i)
            ' Adds a table entry only if its name is not already listed, so a name from the file
            ' is not duplicated.
            If Not TateLayoutNameColl.Contains(CellWidthAdjust.CellWidthAdujstLayoutName) Then
                TateLayoutNameColl.Add(CellWidthAdjust.CellWidthAdujstLayoutName)
                TateCellWidthAdjustColl.Add(CellWidthAdjust.CellWidthAdjust)
            End If
        Next i
        For i = 0 To GetUbound(m_CellWidthAdjustArray, 1)
            CellWidthAdjust = m_CellWidthAdjustArray(YokoIndex, i)
            If Not YokoLayoutNameColl.Contains(CellWidthAdjust.CellWidthAdujstLayoutName) Then
                YokoLayoutNameColl.Add(CellWidthAdjust.CellWidthAdujstLayoutName)
                YokoCellWidthAdjustColl.Add(CellWidthAdjust.CellWidthAdjust)
            End If
        Next i

        If Not strDataAL Is Nothing Then
            strDataAL.Clear()
        End If
    End Function

    ''' <summary>
    ''' Returns True only after the file is fully written; any failure shows a message and returns
    ''' the default False.
    ''' </summary>
    Public Function RegCellWidthAdjust() As Boolean
        Dim TateLayoutNameColl As New System.Collections.ArrayList
        Dim TateCellWidthAdjustColl As New System.Collections.ArrayList
        Dim YokoLayoutNameColl As New System.Collections.ArrayList
        Dim YokoCellWidthAdjustColl As New System.Collections.ArrayList
        Dim strDataAL As New System.Collections.ArrayList
        Dim strFilePath As String
        Dim oStreamWriter As System.IO.StreamWriter = Nothing
        Dim i As Integer
        strFilePath = GetCellWidthAdjustFilePath()

        ' If the file is missing or unreadable, the four lists stay empty and only the table's
        ' non-zero entries get written.
        If ReadCellWidthAdjust(strDataAL) = False Then
        Else
            Call SetTateYokoArrayList(strDataAL, TateLayoutNameColl, TateCellWidthAdjustColl, YokoLayoutNameColl, YokoCellWidthAdjustColl)
            If Not strDataAL Is Nothing Then
                strDataAL.Clear()
            End If
        End If
        '’P¹’²®‚ğTateColl/TateColl‚É’Ç‰Á
        Call AddTateYokoArrayList(TateLayoutNameColl, TateCellWidthAdjustColl, YokoLayoutNameColl, YokoCellWidthAdjustColl)

        Try
            ' Append is False, so the file is overwritten; the encoding comes from
            ' GetPhotomasEncoding for a save.
            oStreamWriter = New System.IO.StreamWriter(strFilePath, False, GetPhotomasEncoding(strFilePath, EnumFileReadOrSave.MM_FileSave))
            With oStreamWriter
                ' Marker line that GetStartIndex looks for just before each section header.
                .WriteLine(65535.ToString) '•K‚¸65535
                .WriteLine("縦向き") '•K‚¸c‚Ç‚«
                ' The count line holds the value GetUboundArrayList returns, and the loop runs
                ' from 0 to that same value, writing one name line and one value line per entry.
                .WriteLine(GetUboundArrayList(TateCellWidthAdjustColl).ToString) 'c‚Ñ‚«”
                For i = 0 To GetUboundArrayList(TateCellWidthAdjustColl)
                    .WriteLine(TateLayoutNameColl.Item(i).ToString)
                    .WriteLine((TateCellWidthAdjustColl.Item(i)).ToString)
                Next

                ' The second section uses the same marker, header, count and pairs layout with the
                ' yoko lists.
                .WriteLine(65535.ToString) '•K‚¸65535
                .WriteLine("横向き") '•K‚¸‰¡‚Ç‚«
                .WriteLine(GetUboundArrayList(YokoCellWidthAdjustColl).ToString) '²®”
                For i = 0 To GetUboundArrayList(YokoCellWidthAdjustColl)
                    .WriteLine(YokoLayoutNameColl.Item(i).ToString)
                    .WriteLine((YokoCellWidthAdjustColl.Item(i)).ToString)
                Next
            End With
            oStreamWriter.Close()
            oStreamWriter = Nothing
            RegCellWidthAdjust = True
        Catch ex As Exception
            If Not oStreamWriter Is Nothing Then
                oStreamWriter.Close()
                oStreamWriter = Nothing
            End If
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Removes the partly written file so a later read does not see a truncated section; a
            ' failed delete is ignored.
            If My.Computer.FileSystem.FileExists(strFilePath) Then
                Try
                    My.Computer.FileSystem.DeleteFile(strFilePath)
                Catch
                End Try
            End If
        End Try

    End Function

    ''' <summary>
    ''' Loads every line of LayoutCellWidthAdjust.dat from the settings folder into strDataAL.
    ''' </summary>
    Public Function ReadCellWidthAdjust(ByRef strDataAL As System.Collections.ArrayList) As Boolean


        Dim stmFile As System.IO.StreamReader = Nothing
        Dim strData As String
        Dim strFilePath As String
        Dim strDirPath As String
        Dim intCount As Integer

        strDirPath = GetSettingFileFolderPath()
        strFilePath = GetCellWidthAdjustFilePath()

        intCount = 0
        ReadCellWidthAdjust = False

        ' The list is ByRef, so a caller passing Nothing gets back the list created here.
        If Not strDataAL Is Nothing Then
            strDataAL.Clear()
        Else
            strDataAL = New System.Collections.ArrayList
        End If
        Try

            '=== ƒtƒ@ƒCƒ‹‚ğ“Ç‚İ‚İŠJ‚­ ===
            stmFile = New System.IO.StreamReader(strFilePath, GetPhotomasEncoding(strFilePath, EnumFileReadOrSave.MM_FileRead))

            '=== ƒtƒ@ƒCƒ‹‚ğ1s‚¸‚Ç“Ç‚İ‚İ && I’[‚Ü‚Å“Ç‚İ‚Ş ===
            Do While stmFile.Peek() > -1
                ' Peek returns -1 at end of stream, so every line, blank ones included, is added
                ' in file order.
                strData = stmFile.ReadLine()
                strDataAL.Add(strData)
            Loop
            stmFile.Close()
            stmFile = Nothing
            ReadCellWidthAdjust = True

        Catch
            ' Any failure, including a missing file, closes the reader, empties the list and
            ' leaves the result False.
            If Not stmFile Is Nothing Then
                stmFile.Close()
                stmFile = Nothing
            End If
            If Not strDataAL Is Nothing Then
                strDataAL.Clear()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Only entries with a non-zero adjustment are added, so zero values are never written. A name
    ''' already in the list, for example one read from the file, keeps its existing value and is not
    ''' replaced.
    ''' </summary>
    Private Sub AddTateYokoArrayList(ByRef TateLayoutNameColl As System.Collections.ArrayList, ByRef TateCellWidthAdjustColl As System.Collections.ArrayList, _
                                     ByRef YokoLayoutNameColl As System.Collections.ArrayList, ByRef YokoCellWidthAdjustColl As System.Collections.ArrayList)
        Dim i As Integer
        Dim CellWidthAdjust As CellWidthAdust

        '’P¹’²®‚ğTateColl/TateColl‚É’Ç‰Á
        For i = 0 To GetUbound(m_CellWidthAdjustArray, 1)
            CellWidthAdjust = m_CellWidthAdjustArray(TateIndex, i)
            If CellWidthAdjust.CellWidthAdjust <> 0 Then
                ' An empty list needs no duplicate check, so the first non-zero entry is added
                ' directly.
                If GetUboundArrayList(TateLayoutNameColl) >= 0 Then
                    If Not TateLayoutNameColl.Contains(CellWidthAdjust.CellWidthAdujstLayoutName) Then
                        TateLayoutNameColl.Add(CellWidthAdjust.CellWidthAdujstLayoutName)
                        TateCellWidthAdjustColl.Add(CellWidthAdjust.CellWidthAdjust)
                    End If
                Else
                    TateLayoutNameColl.Add(CellWidthAdjust.CellWidthAdujstLayoutName)
                    TateCellWidthAdjustColl.Add(CellWidthAdjust.CellWidthAdjust)
                End If
            End If
        Next i

        For i = 0 To GetUbound(m_CellWidthAdjustArray, 1)
            CellWidthAdjust = m_CellWidthAdjustArray(YokoIndex, i)
            If CellWidthAdjust.CellWidthAdjust <> 0 Then
                If GetUboundArrayList(YokoLayoutNameColl) >= 0 Then
                    If Not YokoLayoutNameColl.Contains(CellWidthAdjust.CellWidthAdujstLayoutName) Then
                        YokoLayoutNameColl.Add(CellWidthAdjust.CellWidthAdujstLayoutName)
                        YokoCellWidthAdjustColl.Add(CellWidthAdjust.CellWidthAdjust)
                    End If
                Else
                    YokoLayoutNameColl.Add(CellWidthAdjust.CellWidthAdujstLayoutName)
                    YokoCellWidthAdjustColl.Add(CellWidthAdjust.CellWidthAdjust)
                End If
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Each GetStartIndex search scans the whole list from the start, so the order of the two
    ''' sections in the file does not matter.
    ''' </summary>
    Private Sub SetTateYokoArrayList(ByVal strDataAL As System.Collections.ArrayList, ByRef TateLayoutNameColl As System.Collections.ArrayList, ByRef TateCellWidthAdjustColl As System.Collections.ArrayList, _
                                    ByRef YokoLayoutNameColl As System.Collections.ArrayList, ByRef YokoCellWidthAdjustColl As System.Collections.ArrayList)
        Dim intStartIndex As Integer
        'c‚Ç‚«
        intStartIndex = GetStartIndex(strDataAL, "縦向き")
        '‰¡‚Ç‚«
        intStartIndex = GetStartIndex(strDataAL, "横向き")
    End Sub
    ''' <summary>
    ''' Returns the index two past the matching marker, which is the count line. For example, lines
    ''' "65535", "縦向き", "1" return 2. Returns -1 when no match is found.
    ''' </summary>
    Private Function GetStartIndex(ByVal strDataAL As System.Collections.ArrayList, ByVal strHeader As String) As Integer

        Dim i As Integer
        Dim ListCount As Integer

        i = 0
        ListCount = GetUboundArrayList(strDataAL)
        Try
            ' The body runs at least once, so an empty list throws at Item(0) and the catch
            ' returns -1.
            Do
                ' AndAlso reads the next line only after the marker matches. A marker on the last
                ' line makes Item(i + 1) throw, which gives -1. ToLower makes the header
                ' comparison case-insensitive.
                If strDataAL.Item(i).ToString = 65535.ToString AndAlso strDataAL.Item(i + 1).ToString.ToLower = strHeader.ToLower Then
                    GetStartIndex = i + 2
                    Exit Function
                End If
                i = i + 1
            Loop While i <= ListCount
            GetStartIndex = -1
        Catch
            GetStartIndex = -1
        End Try
    End Function

#End Region
#Region "ŠÔŠu’²®’l‚Ìİ’è"
    ''' <summary>
    ''' SheetNum is 1-based; for example, SheetNum 3 writes slot 2 and grows the array to three
    ''' entries if it is shorter.
    ''' </summary>
    Public Sub SetExcelSaveColInfo(ByVal SheetNum As Integer, ByVal LayoutNum As Integer, ByVal TateNum As Integer, ByVal YokoNum As Integer, ByVal TotalCol As Integer)
        Dim Index As Integer
        ' Sheet numbers below 1 are ignored and nothing is recorded.
        If SheetNum - 1 < 0 Then Exit Sub
        If GetUbound(m_ExcelColInfo, 0) < SheetNum - 1 Then
            ' Preserve keeps the entries already recorded for earlier sheets when the array grows.
            ReDim Preserve m_ExcelColInfo(SheetNum - 1)
        End If
        Index = SheetNum - 1
        m_ExcelColInfo(Index).LayoutNum = LayoutNum
        m_ExcelColInfo(Index).TateNum = TateNum
        m_ExcelColInfo(Index).YokoNum = YokoNum
        m_ExcelColInfo(Index).TotalCol = TotalCol


    End Sub

#End Region

End Module
End Namespace

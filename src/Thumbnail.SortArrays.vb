' Sorts the thumbnail list by picture date, file date, file size, extension or picture dimensions,
' and handles the thumbnail-pane minimize button. Q holds the display order: its first
' intFolderKen slots belong to folders and the rest to files, while strMyFile holds the file names
' from index 1 in the same order as the file part of Q. Each sort calls SortArrayReset first, so
' it always starts from the ascending baseline order. It then builds one key per entry and runs a
' Shell sort that moves the keys, the Q values and the names together, before writing the names
' back into strMyFile. A Flag of True gives ascending order and False gives descending.
#Region "Option & Import Directives"
Imports System.IO
Imports System.Runtime.InteropServices

Imports stdole


#End Region


Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Folders are keyed by directory creation time and files by the date GetPictureDate returns,
    ''' with the file name breaking ties. Runtime errors are suppressed by On Error Resume Next, so
    ''' a failing step is skipped and the routine still reaches the cursor reset at the end.
    ''' </summary>
    Private Sub SortArrayByPictureDate(ByVal Flag As Boolean)
        ' Passed to GetPictureDate with every file path. Dates are compared as strings, so
        ' chronological order holds only while the returned values share this fixed-width layout.
        Const DateStartCond As String = "0000:00:00 00:00:00"

        Dim SpanI As Int32
        Dim I, J, TempIntX As Int32
        Dim TempIntY As String
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        ' Rebuilds Q and strMyFile in their baseline ascending order, so the result does not
        ' depend on which sort ran before.
        Call SortArrayReset()

        Dim TempName() As String
        Dim TemPictureDataArray() As String
        Dim TempOriginalData As String
        Dim TempPictureData As String
        ' The counts are copied once so that every loop and every Q offset in this call uses the
        ' same values.
        Dim TempFolderKen As Int32 = intFolderKen
        Dim TempFileKen As Int32 = intFileKen
        If TempFolderKen <> 0 Then
            ReDim TempName(TempFolderKen)
            For J = 0 To TempFolderKen - 1
                ' A folder whose real path comes back empty gets an empty key. The sort loops
                ' below never move an entry with an empty key.
                TempOriginalData = GetShellFolderRealPath(Q(J), False) '実フォルダのパス名の取得
                If TempOriginalData <> String.Empty Then
                    ' Padding the tick count to 19 digits makes string comparison match numeric
                    ' order. For example, 99 becomes "0000000000000000099", which sorts before
                    ' "0000000000000000100".
                    TempName(J) = Directory.GetCreationTime(TempOriginalData).Ticks.ToString("D19")
                Else
                    TempName(J) = String.Empty
                End If
            Next

            If Flag = True Then
                ' Builds the gap sequence 1, 4, 13, 40 and so on until the gap reaches a third of
                ' the count. For 20 folders, 20/3 ≈ 6.67, so the gap goes 1 → 4 → 13 and the
                ' passes then use 13, 4 and 1. For a single entry the gap stays 1 and the For loop
                ' below does not run.
                SpanI = 1
                Do Until SpanI >= TempFolderKen / 3
                    SpanI = 3 * SpanI + 1
                Loop

                Do Until SpanI <= 0
                    For I = SpanI To TempFolderKen - 1
                        For J = I - SpanI To 0 Step -SpanI
                            ' If either key is empty, the pair is neither swapped nor treated as
                            ' in order. The walk just moves on to the next pair back.
                            If TempName(J) <> String.Empty Then
                                If TempName(J + SpanI) <> String.Empty Then
                                    ' Ascending order. Equal keys also count as out of order, so
                                    ' they are swapped and the walk continues past them.
                                    If String.Compare(TempName(J), TempName(J + SpanI), True) >= 0 Then
                                        TempIntY = TempName(J)
                                        TempName(J) = TempName(J + SpanI)
                                        TempName(J + SpanI) = TempIntY

                                        ' The folder's Q value travels with its key, which is how
                                        ' the new order reaches the display.
                                        TempIntX = Q(J)
                                        Q(J) = Q(J + SpanI)
                                        Q(J + SpanI) = TempIntX
                                    Else
                                        Exit For
                                    End If
                                End If
                            End If
                        Next J
                    Next I
                    ' Int(SpanI / 3) steps back down the sequence (13 → 4 → 1 → 0). A gap of 0
                    ' ends the sort, and the last pass always runs with gap 1.
                    SpanI = CInt(Int(SpanI / 3))
                Loop

            Else
                SpanI = 1
                Do Until SpanI >= TempFolderKen / 3
                    SpanI = 3 * SpanI + 1
                Loop

                Do Until SpanI <= 0
                    For I = SpanI To TempFolderKen - 1
                        For J = I - SpanI To 0 Step -SpanI
                            If TempName(J) <> String.Empty Then
                                If TempName(J + SpanI) <> String.Empty Then
                                    ' Descending order: the smaller or equal key moves back. Apart
                                    ' from that, this branch mirrors the ascending branch.
                                    If String.Compare(TempName(J), TempName(J + SpanI), True) <= 0 Then
                                        TempIntY = TempName(J)
                                        TempName(J) = TempName(J + SpanI)
                                        TempName(J + SpanI) = TempIntY

                                        TempIntX = Q(J)
                                        Q(J) = Q(J + SpanI)
                                        Q(J + SpanI) = TempIntX
                                    Else
                                        Exit For
                                    End If

                                End If
                            End If
                        Next J
                    Next I
                    SpanI = CInt(Int(SpanI / 3))
                Loop

            End If


        End If

        ' The file keys sit in 0-based arrays, while strMyFile starts at index 1. This is why
        ' index J here pairs with strMyFile(J + 1).
        If TempFileKen <> 0 Then
            ReDim TempName(TempFileKen)
            ReDim TemPictureDataArray(TempFileKen)
            For J = 0 To TempFileKen - 1
                TempName(J) = strMyFile(J + 1)
                TemPictureDataArray(J) = GetPictureDate(mstrPath & TempName(J), DateStartCond)
            Next J

            If Flag = True Then
                SpanI = 1
                Do Until SpanI >= TempFileKen / 3
                    SpanI = 3 * SpanI + 1
                Loop

                Do Until SpanI <= 0
                    For I = SpanI To TempFileKen - 1
                        For J = I - SpanI To 0 Step -SpanI
                            ' An empty Then branch means the pair is out of order and execution
                            ' falls through to the swap below. Files with equal dates are ordered
                            ' by a case-insensitive name comparison, and every other outcome ends
                            ' the walk.
                            If String.Compare(TemPictureDataArray(J), TemPictureDataArray(J + SpanI), True) > 0 Then
                            ElseIf String.Compare(TemPictureDataArray(J), TemPictureDataArray(J + SpanI), True) = 0 Then
                                If String.Compare(TempName(J), TempName(J + SpanI), True) > 0 Then
                                Else
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                            TempIntY = TempName(J)
                            TempName(J) = TempName(J + SpanI)
                            TempName(J + SpanI) = TempIntY

                            TempPictureData = TemPictureDataArray(J)
                            TemPictureDataArray(J) = TemPictureDataArray(J + SpanI)
                            TemPictureDataArray(J + SpanI) = TempPictureData

                            ' File entries start after the folders in Q, so each file index is
                            ' shifted by TempFolderKen.
                            TempIntX = Q(J + TempFolderKen)
                            Q(J + TempFolderKen) = Q(J + SpanI + TempFolderKen)
                            Q(J + SpanI + TempFolderKen) = TempIntX

                        Next J
                    Next I
                    SpanI = CInt(Int(SpanI / 3))
                Loop

            Else
                SpanI = 1
                Do Until SpanI >= TempFileKen / 3
                    SpanI = 3 * SpanI + 1
                Loop

                Do Until SpanI <= 0
                    For I = SpanI To TempFileKen - 1
                        For J = I - SpanI To 0 Step -SpanI
                            If String.Compare(TemPictureDataArray(J), TemPictureDataArray(J + SpanI), True) < 0 Then
                            ElseIf String.Compare(TemPictureDataArray(J), TemPictureDataArray(J + SpanI), True) = 0 Then
                                If String.Compare(TempName(J), TempName(J + SpanI), True) < 0 Then
                                Else
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                            TempIntY = TempName(J)
                            TempName(J) = TempName(J + SpanI)
                            TempName(J + SpanI) = TempIntY

                            TempPictureData = TemPictureDataArray(J)
                            TemPictureDataArray(J) = TemPictureDataArray(J + SpanI)
                            TemPictureDataArray(J + SpanI) = TempPictureData

                            TempIntX = Q(J + TempFolderKen)
                            Q(J + TempFolderKen) = Q(J + SpanI + TempFolderKen)
                            Q(J + SpanI + TempFolderKen) = TempIntX

                        Next J
                    Next I
                    SpanI = CInt(Int(SpanI / 3))
                Loop

            End If

            ' The sorted names replace strMyFile(1..N) so that they stay aligned with the
            ' reordered file part of Q.
            For J = 0 To TempFileKen - 1
                strMyFile(J + 1) = TempName(J)
            Next J
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Works like SortArrayByPictureDate, but both folders and files are keyed by last-write time.
    ''' Files with the same time are ordered by name.
    ''' </summary>
    Private Sub SortArrayByFileDate(ByVal Flag As Boolean)
        Dim SpanI As Int32
        Dim I, J, TempIntX As Int32
        Dim TempIntY, TempName2 As String
        Dim TempName0(), TempName1() As String
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Call SortArrayReset()


        Dim TempName() As String
        Dim TempOriginalData As String
        Dim TempFolderKen As Int32 = intFolderKen
        If TempFolderKen <> 0 Then
            ReDim TempName(TempFolderKen)
            For J = 0 To TempFolderKen - 1
                TempOriginalData = GetShellFolderRealPath(Q(J), False) '実フォルダのパス名の取得
                If TempOriginalData <> String.Empty Then
                    ' Same 19-digit tick padding as the creation-time key, so string order matches
                    ' time order.
                    TempName(J) = Directory.GetLastWriteTime(TempOriginalData).Ticks.ToString("D19")
                Else
                    TempName(J) = String.Empty
                End If
            Next

            If Flag = True Then
                SpanI = 1
                Do Until SpanI >= TempFolderKen / 3
                    SpanI = 3 * SpanI + 1
                Loop

                Do Until SpanI <= 0
                    For I = SpanI To TempFolderKen - 1
                        For J = I - SpanI To 0 Step -SpanI
                            If TempName(J) <> String.Empty Then

                                If TempName(J + SpanI) <> String.Empty Then
                                    If String.Compare(TempName(J), TempName(J + SpanI), True) >= 0 Then
                                        TempIntY = TempName(J)

                                        TempName(J) = TempName(J + SpanI)
                                        TempName(J + SpanI) = TempIntY

                                        TempIntX = Q(J)
                                        Q(J) = Q(J + SpanI)
                                        Q(J + SpanI) = TempIntX
                                    Else
                                        Exit For
                                    End If
                                End If
                            End If
                        Next J
                    Next I
                    SpanI = CInt(Int(SpanI / 3))
                Loop

            Else
                SpanI = 1
                Do Until SpanI >= TempFolderKen / 3
                    SpanI = 3 * SpanI + 1
                Loop

                Do Until SpanI <= 0
                    For I = SpanI To TempFolderKen - 1
                        For J = I - SpanI To 0 Step -SpanI
                            If TempName(J) <> String.Empty Then
                                If TempName(J + SpanI) <> String.Empty Then
                                    If String.Compare(TempName(J), TempName(J + SpanI), True) <= 0 Then
                                        TempIntY = TempName(J)

                                        TempName(J) = TempName(J + SpanI)
                                        TempName(J + SpanI) = TempIntY

                                        TempIntX = Q(J)
                                        Q(J) = Q(J + SpanI)
                                        Q(J + SpanI) = TempIntX
                                    Else
                                        Exit For
                                    End If
                                End If
                            End If
                        Next J
                    Next I
                    SpanI = CInt(Int(SpanI / 3))
                Loop

            End If

        End If

        Dim TempFileKen As Int32 = intFileKen
        If TempFileKen <> 0 Then
            ReDim TempName0(TempFileKen)
            ReDim TempName1(TempFileKen)
            For J = 0 To TempFileKen - 1
                ' The file key is the last-write time of mstrPath joined with the name. The name
                ' is kept in TempName1 and moved alongside the key.
                TempName0(J) = (File.GetLastWriteTime(mstrPath & strMyFile(J + 1))).Ticks.ToString("D19")
                TempName1(J) = strMyFile(J + 1)
            Next

            If Flag = True Then
                SpanI = 1
                Do Until SpanI >= TempFileKen / 3
                    SpanI = 3 * SpanI + 1
                Loop

                Do Until SpanI <= 0
                    For I = SpanI To TempFileKen - 1
                        For J = I - SpanI To 0 Step -SpanI
                            ' Ascending: the later time moves forward, and for equal times the
                            ' name comparison decides. An empty Then branch falls through to the
                            ' swap.
                            If String.Compare(TempName0(J), TempName0(J + SpanI), True) > 0 Then
                            ElseIf String.Compare(TempName0(J), TempName0(J + SpanI), True) = 0 Then
                                If String.Compare(TempName1(J), TempName1(J + SpanI), True) > 0 Then
                                Else
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                            TempIntY = TempName0(J)
                            TempName0(J) = TempName0(J + SpanI)
                            TempName0(J + SpanI) = TempIntY

                            TempName2 = TempName1(J)
                            TempName1(J) = TempName1(J + SpanI)
                            TempName1(J + SpanI) = TempName2

                            TempIntX = Q(J + TempFolderKen)
                            Q(J + TempFolderKen) = Q(J + SpanI + TempFolderKen)
                            Q(J + SpanI + TempFolderKen) = TempIntX

                        Next J
                    Next I
                    SpanI = CInt(Int(SpanI / 3))
                Loop

            Else
                SpanI = 1
                Do Until SpanI >= TempFileKen / 3
                    SpanI = 3 * SpanI + 1
                Loop

                Do Until SpanI <= 0
                    For I = SpanI To TempFileKen - 1
                        For J = I - SpanI To 0 Step -SpanI
                            If String.Compare(TempName0(J), TempName0(J + SpanI), True) < 0 Then
                            ElseIf String.Compare(TempName0(J), TempName0(J + SpanI), True) = 0 Then
                                If String.Compare(TempName1(J), TempName1(J + SpanI), True) < 0 Then
                                Else
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If

                            TempIntY = TempName0(J)
                            TempName0(J) = TempName0(J + SpanI)
                            TempName0(J + SpanI) = TempIntY

                            TempName2 = TempName1(J)
                            TempName1(J) = TempName1(J + SpanI)
                            TempName1(J + SpanI) = TempName2

                            TempIntX = Q(J + TempFolderKen)
                            Q(J + TempFolderKen) = Q(J + SpanI + TempFolderKen)
                            Q(J + SpanI + TempFolderKen) = TempIntX

                        Next J
                    Next I
                    SpanI = CInt(Int(SpanI / 3))
                Loop

            End If

        End If

        ' This loop sits outside the file If. With zero files its range is 0 To -1, so it does
        ' nothing.
        For J = 0 To TempFileKen - 1
            strMyFile(J + 1) = TempName1(J)
        Next J

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Orders files only, by byte length, with the name breaking ties. Folders keep the baseline
    ''' order that SortArrayReset gives them.
    ''' </summary>
    Private Sub SortArrayByFileSize(ByVal Flag As Boolean)
        Dim SpanI As Int32
        Dim I, J, TempIntX As Int32
        ' TempIntY is a Single because it swaps the size keys.
        Dim TempIntY As Single
        Dim TempName1(), TempName0 As String

        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Call SortArrayReset()

        Dim TempName() As Single
        Dim TempFolderKen As Int32 = intFolderKen
        Dim TempFileKen As Int32 = intFileKen
        If TempFileKen <> 0 Then
            ReDim TempName(TempFileKen)
            ReDim TempName1(TempFileKen)
            For J = 0 To TempFileKen - 1
                ' Lengths are stored as Single, which holds whole numbers exactly only up to
                ' 16,777,216. Above that, neighbouring sizes can round to the same value and are
                ' then ordered by name.
                TempName(J) = (New FileInfo(mstrPath & strMyFile(J + 1))).Length
                TempName1(J) = strMyFile(J + 1)
            Next

            If Flag = True Then
                SpanI = 1
                Do Until SpanI >= TempFileKen / 3
                    SpanI = 3 * SpanI + 1
                Loop

                Do Until SpanI <= 0
                    For I = SpanI To TempFileKen - 1
                        For J = I - SpanI To 0 Step -SpanI
                            ' Numeric comparison of sizes. An empty Then branch falls through to
                            ' the swap, and equal sizes go to the name comparison.
                            If TempName(J) > TempName(J + SpanI) Then
                            ElseIf TempName(J) = TempName(J + SpanI) Then
                                If String.Compare(TempName1(J), TempName1(J + SpanI), True) > 0 Then
                                Else
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                            TempIntY = TempName(J)
                            TempName(J) = TempName(J + SpanI)
                            TempName(J + SpanI) = TempIntY

                            TempName0 = TempName1(J)
                            TempName1(J) = TempName1(J + SpanI)
                            TempName1(J + SpanI) = TempName0

                            TempIntX = Q(J + TempFolderKen)
                            Q(J + TempFolderKen) = Q(J + SpanI + TempFolderKen)
                            Q(J + SpanI + TempFolderKen) = TempIntX

                        Next J
                    Next I
                    SpanI = CInt(Int(SpanI / 3))
                Loop

            Else
                SpanI = 1
                Do Until SpanI >= TempFileKen / 3
                    SpanI = 3 * SpanI + 1
                Loop

                Do Until SpanI <= 0
                    For I = SpanI To TempFileKen - 1
                        For J = I - SpanI To 0 Step -SpanI

                            If TempName(J) < TempName(J + SpanI) Then
                            ElseIf TempName(J) = TempName(J + SpanI) Then
                                If String.Compare(TempName1(J), TempName1(J + SpanI), True) < 0 Then
                                Else
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                            TempIntY = TempName(J)
                            TempName(J) = TempName(J + SpanI)
                            TempName(J + SpanI) = TempIntY

                            TempName0 = TempName1(J)
                            TempName1(J) = TempName1(J + SpanI)
                            TempName1(J + SpanI) = TempName0

                            TempIntX = Q(J + TempFolderKen)
                            Q(J + TempFolderKen) = Q(J + SpanI + TempFolderKen)
                            Q(J + SpanI + TempFolderKen) = TempIntX

                        Next J
                    Next I
                    SpanI = CInt(Int(SpanI / 3))
                Loop

            End If

        End If

        ' Runs even when there are no files. In that case the range is empty and nothing is
        ' written.
        For J = 0 To TempFileKen - 1
            strMyFile(J + 1) = TempName1(J)
        Next J

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Orders files only, by extension and then by name, both compared case-insensitively. Folders
    ''' stay in their reset order.
    ''' </summary>
    Private Sub SortArrayByFileExt(ByVal Flag As Boolean)
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Call SortArrayReset()
        Dim I, J, TempIntX As Int32
        Dim TempIntY, TempName0 As String
        Dim TempName() As String
        Dim TempName1() As String

        Dim TempFolderKen As Int32 = intFolderKen
        Dim TempFileKen As Int32 = intFileKen
        If TempFileKen <> 0 Then
            ReDim TempName(TempFileKen)
            ReDim TempName1(TempFileKen)
            For J = 0 To TempFileKen - 1
                ' Path.GetExtension includes the leading dot and returns an empty string for a
                ' name without one. In ascending order, such files therefore come before ".jpg"
                ' and similar.
                TempName(J) = Path.GetExtension(mstrPath & strMyFile(J + 1))
                TempName1(J) = strMyFile(J + 1)
            Next

            Dim SpanI As Int32
            If Flag = True Then
                SpanI = 1
                Do Until SpanI >= TempFileKen / 3
                    SpanI = 3 * SpanI + 1
                Loop

                Do Until SpanI <= 0
                    For I = SpanI To TempFileKen - 1
                        For J = I - SpanI To 0 Step -SpanI
                            ' The same three-way pattern as the date sorts: a larger extension
                            ' moves forward, equal extensions fall to the name comparison, and
                            ' anything else ends the walk.
                            If String.Compare(TempName(J), TempName(J + SpanI), True) > 0 Then
                            ElseIf String.Compare(TempName(J), TempName(J + SpanI), True) = 0 Then
                                If String.Compare(TempName1(J), TempName1(J + SpanI), True) > 0 Then
                                Else
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                            TempIntY = TempName(J)
                            TempName(J) = TempName(J + SpanI)
                            TempName(J + SpanI) = TempIntY

                            TempName0 = TempName1(J)
                            TempName1(J) = TempName1(J + SpanI)
                            TempName1(J + SpanI) = TempName0

                            TempIntX = Q(J + TempFolderKen)
                            Q(J + TempFolderKen) = Q(J + SpanI + TempFolderKen)
                            Q(J + SpanI + TempFolderKen) = TempIntX

                        Next J
                    Next I
                    SpanI = CInt(Int(SpanI / 3))
                Loop

            Else
                SpanI = 1
                Do Until SpanI >= TempFileKen / 3
                    SpanI = 3 * SpanI + 1
                Loop

                Do Until SpanI <= 0
                    For I = SpanI To TempFileKen - 1
                        For J = I - SpanI To 0 Step -SpanI
                            If String.Compare(TempName(J), TempName(J + SpanI), True) < 0 Then
                            ElseIf String.Compare(TempName(J), TempName(J + SpanI), True) = 0 Then
                                If String.Compare(TempName1(J), TempName1(J + SpanI), True) < 0 Then
                                Else
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                            TempIntY = TempName(J)
                            TempName(J) = TempName(J + SpanI)
                            TempName(J + SpanI) = TempIntY

                            TempName0 = TempName1(J)
                            TempName1(J) = TempName1(J + SpanI)
                            TempName1(J + SpanI) = TempName0

                            TempIntX = Q(J + TempFolderKen)
                            Q(J + TempFolderKen) = Q(J + SpanI + TempFolderKen)
                            Q(J + SpanI + TempFolderKen) = TempIntX

                        Next J
                    Next I
                    SpanI = CInt(Int(SpanI / 3))
                Loop

            End If

            For J = 0 To TempFileKen - 1
                strMyFile(J + 1) = TempName1(J)
            Next J
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Orders files by the dimension text in ThumbPicSize, comparing the first number, then the
    ''' second, then the name. Flag has no declared type, and unlike the other sorts this one does
    ''' not change the cursor.
    ''' </summary>
    Private Sub SortArrayByPicSize(ByVal Flag)
        Dim SpanI As Int32
        Dim I, J, TempIntX As Int32
        Dim TemIntV0, TemIntW0, TemIntV1, TemIntW1 As Int32
        Dim TempIntY, TempName2 As String
        Dim TempName0(), TempName1() As String
        On Error Resume Next
        Call SortArrayReset()

        Dim TempFolderKen As Int32 = intFolderKen
        Dim TempFileKen As Int32 = intFileKen
        If TempFileKen <> 0 Then
            ReDim TempName0(TempFileKen)
            ReDim TempName1(TempFileKen)
            For J = 0 To TempFileKen - 1
                ' ThumbPicSize is indexed like Q, with folders first, so the file's slot is J +
                ' TempFolderKen.
                TempName0(J) = ThumbPicSize(J + TempFolderKen)
                TempName1(J) = strMyFile(J + 1)
            Next

            If Flag Then
                SpanI = 1
                Do Until SpanI >= TempFileKen / 3
                    SpanI = 3 * SpanI + 1
                Loop

                Do Until SpanI <= 0
                    For I = SpanI To TempFileKen - 1
                        For J = I - SpanI To 0 Step -SpanI
                            If TempName0(J) <> String.Empty And TempName0(J + SpanI) <> String.Empty Then
                                ' Splits the text at "×" into two integers. For example, "640×480"
                                ' gives 640 before the sign and 480 after it.
                                TemIntV0 = CInt(TempName0(J).Substring(0, TempName0(J).IndexOf("×")))
                                TemIntW0 = CInt(TempName0(J).Substring(TempName0(J).IndexOf("×") + 1))
                                TemIntV1 = CInt(TempName0(J + SpanI).Substring(0, TempName0(J + SpanI).IndexOf("×")))
                                TemIntW1 = CInt(TempName0(J + SpanI).Substring(TempName0(J + SpanI).IndexOf("×") + 1))
                                ' The first number decides the order. If it is equal the second
                                ' number decides, and if both are equal the name decides. An empty
                                ' Then branch means the pair is swapped.
                                If TemIntV0 > TemIntV1 Then
                                ElseIf TemIntV0 = TemIntV1 Then
                                    If TemIntW0 > TemIntW1 Then
                                    ElseIf TemIntW0 = TemIntW1 Then
                                        If String.Compare(TempName1(J), TempName1(J + SpanI), True) > 0 Then
                                        Else
                                            Exit For
                                        End If
                                    Else
                                        Exit For
                                    End If
                                Else
                                    Exit For
                                End If
                                TempIntY = TempName0(J)
                                TempName0(J) = TempName0(J + SpanI)
                                TempName0(J + SpanI) = TempIntY

                                TempName2 = TempName1(J)
                                TempName1(J) = TempName1(J + SpanI)
                                TempName1(J + SpanI) = TempName2

                                TempIntX = Q(J + TempFolderKen)
                                Q(J + TempFolderKen) = Q(J + SpanI + TempFolderKen)
                                Q(J + SpanI + TempFolderKen) = TempIntX

                            Else
                                Exit For
                            End If

                        Next J
                    Next I
                    SpanI = CInt(Int(SpanI / 3))
                Loop

            Else
                SpanI = 1
                Do Until SpanI >= TempFileKen / 3
                    SpanI = 3 * SpanI + 1
                Loop

                Do Until SpanI <= 0
                    For I = SpanI To TempFileKen - 1
                        For J = I - SpanI To 0 Step -SpanI
                            If TempName0(J) <> String.Empty And TempName0(J + SpanI) <> String.Empty Then
                                TemIntV0 = CInt(TempName0(J).Substring(0, TempName0(J).IndexOf("×")))
                                TemIntW0 = CInt(TempName0(J).Substring(TempName0(J).IndexOf("×") + 1))
                                TemIntV1 = CInt(TempName0(J + SpanI).Substring(0, TempName0(J + SpanI).IndexOf("×")))
                                TemIntW1 = CInt(TempName0(J + SpanI).Substring(TempName0(J + SpanI).IndexOf("×") + 1))
                                ' Descending mirror of the block above: the smaller first number,
                                ' then the smaller second number, then the smaller name moves
                                ' forward.
                                If TemIntV0 < TemIntV1 Then
                                ElseIf TemIntV0 = TemIntV1 Then
                                    If TemIntW0 < TemIntW1 Then
                                    ElseIf TemIntW0 = TemIntW1 Then
                                        If String.Compare(TempName1(J), TempName1(J + SpanI), True) < 0 Then
                                        Else
                                            Exit For
                                        End If
                                    Else
                                        Exit For
                                    End If
                                Else
                                    Exit For
                                End If
                                TempIntY = TempName0(J)
                                TempName0(J) = TempName0(J + SpanI)
                                TempName0(J + SpanI) = TempIntY

                                TempName2 = TempName1(J)
                                TempName1(J) = TempName1(J + SpanI)
                                TempName1(J + SpanI) = TempName2

                                TempIntX = Q(J + TempFolderKen)
                                Q(J + TempFolderKen) = Q(J + SpanI + TempFolderKen)
                                Q(J + SpanI + TempFolderKen) = TempIntX
                            Else
                                Exit For
                            End If
                        Next J
                    Next I
                    SpanI = CInt(Int(SpanI / 3))
                Loop

            End If
        End If

        ' Writes the sorted names back into strMyFile. This loop is outside the file If, so with
        ' zero files it runs no iterations.
        For J = 0 To TempFileKen - 1
            strMyFile(J + 1) = TempName1(J)
        Next J
    End Sub


    ''' <summary>
    ''' Puts Q back into its baseline order before any sort. Folder slots come from FolderInitQ, and
    ''' file slots are rebuilt in ascending Q value with strMyFile reordered to match.
    ''' </summary>
    Private Sub SortArrayReset()
        Dim Q1UBound, I, TempArrayAry(), tmpA As Int32
        Dim OrderMax, OrderMin As Int32
        ' Sentinels for the scan of file Q values: the first value seen replaces both of them.
        OrderMin = 100000 : OrderMax = -1

        Dim TempFolderKen As Int32 = intFolderKen
        Dim Q1UBound2 As Int32 '配列の上限を求める
        ' With no folders there are no folder slots to rebuild, so this block is skipped.
        If TempFolderKen <> 0 Then '0の時エラー発生する
            Q1UBound2 = GetUbound(FolderInitQ, 0)
            ReDim TempArrayAry(TempFolderKen - 1)
            Dim TempJ As Int32 = 0
            For I = 0 To Q1UBound2
                If ArcQEx(I, Q1UBound2) <> -1 Then
                    If TempJ <= GetUbound(TempArrayAry, 0) Then
                        TempArrayAry(TempJ) = FolderInitQ(I)
                        TempJ += 1
                    End If
                End If
            Next I

            ' The collected folder values overwrite the folder part of Q, from slot 0 onward.
            For I = 0 To TempFolderKen - 1
                Q(I) = TempArrayAry(I)
            Next I

        End If

        Dim TempFileKen As Int32 = intFileKen
        If TempFileKen <> 0 Then
            ' Q1UBound is one past the bound that GetUbound reports for Q, so the ArcQEx calls
            ' below search Q(0..Q1UBound-1).
            Q1UBound = GetUbound(Q, 0) + 1
            Dim TempArrayAry2() As String
            ReDim TempArrayAry2(TempFileKen)
            ReDim TempArrayAry(TempFileKen - 1)
            ' Takes a 1-based copy of the current names so that they can be read by their old
            ' positions while strMyFile is overwritten.
            For I = 1 To TempFileKen
                TempArrayAry2(I) = strMyFile(I)
            Next I

            ' Finds the smallest and largest Q value among the file slots. Every value between
            ' them is then tried in the loop below.
            For I = TempFolderKen To Q1UBound - 1
                If OrderMin > Q(I) Then OrderMin = Q(I)
                If OrderMax < Q(I) Then OrderMax = Q(I)
            Next I

            Dim tmpJ As Int32 = 0
            ' Takes the values in ascending order and finds each one's slot. Example with two
            ' folders and file slots Q(2..4) = 7, 5, 6 holding names a, b, c: 5 is in slot 3 and
            ' gives b, 6 is in slot 4 and gives c, and 7 is in slot 2 and gives a. The result is
            ' names b, c, a and Q values 5, 6, 7.
            For I = OrderMin To OrderMax '時々エラー発生する
                tmpA = ArcQEx(I, Q1UBound - 1)
                If tmpA <> -1 Then
                    If tmpJ <= GetUbound(TempArrayAry, 0) Then
                        ' A Q slot maps to a 1-based name index by subtracting the folder count
                        ' and adding 1. For example, slot 3 with two folders gives name index 2.
                        strMyFile(tmpJ + 1) = TempArrayAry2(tmpA - TempFolderKen + 1)
                        TempArrayAry(tmpJ) = I
                        tmpJ = tmpJ + 1
                    End If
                End If
            Next I

            ' Writes the ascending values into the file part of Q, so that the value order and the
            ' name order agree.
            For I = TempFolderKen To intTotalKen - 1
                Q(I) = TempArrayAry(I - TempFolderKen)
            Next I

        End If

    End Sub

    ''' <summary>
    ''' Linear search of Q(0..tmpTotalKenMinus1) for the value Index. It returns the first slot
    ''' holding that value, or -1 if there is none.
    ''' </summary>
    Private Function ArcQEx(ByVal Index As Integer, ByVal tmpTotalKenMinus1 As Integer) As Integer
        Try
            Dim I As Integer
            For I = 0 To tmpTotalKenMinus1
                If Index = Q(I) Then Return I
            Next I
            Return -1
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' The same search as ArcQEx, but over L instead of Q.
    ''' </summary>
    Private Function ArcLEx(ByVal Index As Integer, ByVal tmpTotalKenMinus1 As Integer) As Integer
        Try
            Dim I As Integer
            For I = 0 To tmpTotalKenMinus1
                If Index = L(I) Then Return I
            Next I
            Return -1
        Catch
            Return -1
        End Try
    End Function


    ''' <summary>
    ''' Collapses the thumbnail pane: it swaps in the restore button, disables the related controls
    ''' and menu, and lays the screen out again for the current mode.
    ''' </summary>
    Private Sub btnThumbNailMinimize_Click(sender As System.Object, e As System.EventArgs) Handles btnThumbNailMinimize.Click 'アルバム登録中の場合は還らない
        ' Does nothing while the album is being saved or opened, so that the layout does not
        ' change during that work.
        If m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        FlagThumbNailMinimized = True
        btnFolderMinimize.Enabled = False
        btnThumbNailMinimize.Visible = False
        btnMaximize.Visible = True
        PanelMessage1.Visible = False
        ToolTip1.SetToolTip(btnMaximize, "サムネイル欄を元のサイズに戻す")
        BackPanel6.Visible = True

        ' Remembers which tree node was shown when the pane was hidden.
        ThumbNailShownNodePath = m_Tree1NodePath 'thumbNail非表示の時のみ記録

        mnuThumbnail.Enabled = False
        ' Redraws the menu strip so that the disabled thumbnail menu shows at once.
        MenuStrip1.Refresh()

        ' Viewer mode and album split mode use ViewerChange. The standard, thumbnail, album and
        ' folder-thumbnail up/down modes use ScreenChange. Album-only mode uses OnlyAlbumShow, and
        ' any other mode gets no layout call.
        If m_FlagMode = AlbumModeSelection.ViewerMode Then
            Call ViewerChange(True)
        ElseIf m_FlagMode = AlbumModeSelection.StandardMode Or m_FlagMode = AlbumModeSelection.ThumbnailMode _
            Or m_FlagMode = AlbumModeSelection.AlbumMode Or m_FlagMode = AlbumModeSelection.FolderThumbnailUpDownMode Then
            Call ScreenChange(True)
        ElseIf m_FlagMode = AlbumModeSelection.OnlyAlbumMode Then
            Call OnlyAlbumShow()
        ElseIf m_FlagMode = AlbumModeSelection.AlbumSplitMode Then
            Call ViewerChange(True)
        End If
    End Sub




End Class
End Namespace

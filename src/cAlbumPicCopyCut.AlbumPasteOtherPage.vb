' Moves a cut picture and its attached annotation objects out of the shared cPublicVar fields and
' into picture slot PicNum of the temporary album at Index. It also numbers clip-art image files
' that arrive from another album's temp folder. SubAlbumPasteObjectToOtherAlbumPage first copies
' the thumbnail handle, size rate, alignment and picture info. For each of seventeen object kinds
' it then records a slot count, adds each non-Nothing object to a keyed collection, and clears the
' shared source as it goes. tempAlbumGetClipPicEntryNum supplies the lowest free clip number, and
' tempAlbumGetMaxClipPicNum is the fallback when that returns 0. Option Strict Off lets the code
' read FileName and PicType late-bound from objects typed As Object.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Module cAlbumPicCopyCut
    ''' <summary>
    ''' tmpAlbumTempDataFolderPath is the temp folder the cut came from, compared below with the
    ''' destination album's folder. Collection keys use PicNum - 1, so PicNum 1 gives keys starting
    ''' at "1". The cut buffer is consumed: every source slot and array is set to Nothing by the
    ''' end.
    ''' </summary>
    Private Sub SubAlbumPasteObjectToOtherAlbumPage(ByVal Index As Integer, ByVal tmpAlbumTempDataFolderPath As String, ByVal PicNum As Integer)
        Dim k As Integer

        ' A statement that raises is skipped and execution goes on with the next one, so each
        ' later object kind is still processed if an earlier step fails.
        On Error Resume Next

        'サムネイルビットマップのコピー
        tempAlbumThumbBitmap(Index)(PicNum).hBitmap = cPublicVar.CutAlbumThumbBitmap
        ' The bitmap handle now lives in the page entry; zeroing the cut field leaves the cut
        ' buffer with no reference to the same handle.
        cPublicVar.CutAlbumThumbBitmap = 0
        'サイズ比率のコピー
        tempAlbumPicSizeRates(Index)(PicNum) = cPublicVar.CutPicSizeRate

        'アライメントのコピー
        tempAlbumPicAlignH(Index)(PicNum) = cPublicVar.CutPicAlignH
        tempAlbumPicAlignV(Index)(PicNum) = cPublicVar.CutPicAlignV

        tempAlbumPicInfo(Index)(PicNum) = cPublicVar.CutAlbumPicInfo

        '文字枠のコピー
        Dim Upper As Integer = GetUbound(cPublicVar.AlbumYokoTextBoxObject, 0)
        ' The stored count is the number of slots in the cut array (upper bound plus one), empty
        ' ones included, not the number of objects added; an upper bound of 2 with slot 1 empty
        ' still stores 3.
        tempAlbumYokoTextBoxArray(Index)(0)(PicNum) = Upper + 1

        For k = 0 To Upper
            Dim ObjectData As Object = cPublicVar.AlbumYokoTextBoxObject(k)
            If ObjectData Is Nothing Then
                Continue For
            End If
            ' Key example: PicNum 3 and k 4 give (3 - 1) * 1000 + 4 + 1 = "2005", so picture 3
            ' uses keys 2001 to 3000 while k stays below 1000.
            tempAlbumcolYokoTextBox(Index)(0).Add(CStr((PicNum - 1) * 1000 + k + 1), ObjectData)
            ' The slot is cleared even when the Add above raised, such as on a key already in the
            ' collection, because Resume Next continues straight to this line.
            cPublicVar.AlbumYokoTextBoxObject(k) = Nothing
            ObjectData = Nothing
        Next

        '吹き出しのコピー
        Upper = GetUbound(cPublicVar.AlbumLineBalloonObject, 0)
        ' Each kind below repeats the same count-then-move steps into its own collection with the
        ' same key formula, so equal keys in different kinds never meet in one collection.
        tempAlbumLineBalloonArray(Index)(0)(PicNum) = Upper + 1

        For k = 0 To Upper
            Dim ObjectData As Object = cPublicVar.AlbumLineBalloonObject(k)
            If ObjectData Is Nothing Then
                Continue For
            End If
            tempAlbumcolLineBalloon(Index)(0).Add(CStr((PicNum - 1) * 1000 + k + 1), ObjectData)
            cPublicVar.AlbumLineBalloonObject(k) = Nothing
            ObjectData = Nothing
        Next

        '縦書き枠のコピー
        Upper = GetUbound(cPublicVar.AlbumTateTextBoxObject, 0)
        tempAlbumTateTextBoxArray(Index)(0)(PicNum) = Upper + 1

        For k = 0 To Upper
            Dim ObjectData As Object = cPublicVar.AlbumTateTextBoxObject(k)
            If ObjectData Is Nothing Then
                Continue For
            End If
            tempAlbumcolTateTextBox(Index)(0).Add(CStr((PicNum - 1) * 1000 + k + 1), ObjectData)
            cPublicVar.AlbumTateTextBoxObject(k) = Nothing
            ObjectData = Nothing
        Next

        '矢印のコピー
        Upper = GetUbound(cPublicVar.AlbumArrowObject, 0)
        tempAlbumArrowArray(Index)(0)(PicNum) = Upper + 1

        For k = 0 To Upper
            Dim ObjectData As Object = cPublicVar.AlbumArrowObject(k)
            If ObjectData Is Nothing Then
                Continue For
            End If
            tempAlbumcolArrow(Index)(0).Add(CStr((PicNum - 1) * 1000 + k + 1), ObjectData)
            cPublicVar.AlbumArrowObject(k) = Nothing
            ObjectData = Nothing
        Next

        '楕円のコピー
        Upper = GetUbound(cPublicVar.AlbumEllipseObject, 0)
        tempAlbumEllipseArray(Index)(0)(PicNum) = Upper + 1

        For k = 0 To Upper
            Dim ObjectData As Object = cPublicVar.AlbumEllipseObject(k)
            If ObjectData Is Nothing Then
                Continue For
            End If
            tempAlbumcolEllipse(Index)(0).Add(CStr((PicNum - 1) * 1000 + k + 1), ObjectData)
            cPublicVar.AlbumEllipseObject(k) = Nothing
            ObjectData = Nothing
        Next

        '四角のコピー
        Upper = GetUbound(cPublicVar.AlbumRectObject, 0)
        tempAlbumRectArray(Index)(0)(PicNum) = Upper + 1

        For k = 0 To Upper
            Dim ObjectData As Object = cPublicVar.AlbumRectObject(k)
            If ObjectData Is Nothing Then
                Continue For
            End If
            tempAlbumcolRect(Index)(0).Add(CStr((PicNum - 1) * 1000 + k + 1), ObjectData)
            cPublicVar.AlbumRectObject(k) = Nothing
            ObjectData = Nothing
        Next

        '直線のコピー
        Upper = GetUbound(cPublicVar.AlbumLineObject, 0)
        tempAlbumLineArray(Index)(0)(PicNum) = Upper + 1

        For k = 0 To Upper
            Dim ObjectData As Object = cPublicVar.AlbumLineObject(k)
            If ObjectData Is Nothing Then
                Continue For
            End If
            tempAlbumcolLine(Index)(0).Add(CStr((PicNum - 1) * 1000 + k + 1), ObjectData)
            cPublicVar.AlbumLineObject(k) = Nothing
            ObjectData = Nothing
        Next

        '括弧のコピー
        Upper = GetUbound(cPublicVar.AlbumBracketsObject, 0)
        tempAlbumBracketsArray(Index)(0)(PicNum) = Upper + 1

        For k = 0 To Upper
            Dim ObjectData As Object = cPublicVar.AlbumBracketsObject(k)
            If ObjectData Is Nothing Then
                Continue For
            End If
            tempAlbumcolBrackets(Index)(0).Add(CStr((PicNum - 1) * 1000 + k + 1), ObjectData)
            cPublicVar.AlbumBracketsObject(k) = Nothing
            ObjectData = Nothing
        Next

        '中括弧のコピー
        Upper = GetUbound(cPublicVar.AlbumCurlyBraceObject, 0)
        tempAlbumCurlyBraceArray(Index)(0)(PicNum) = Upper + 1

        For k = 0 To Upper
            Dim ObjectData As Object = cPublicVar.AlbumCurlyBraceObject(k)
            If ObjectData Is Nothing Then
                Continue For
            End If
            tempAlbumcolCurlyBrace(Index)(0).Add(CStr((PicNum - 1) * 1000 + k + 1), ObjectData)
            cPublicVar.AlbumCurlyBraceObject(k) = Nothing
            ObjectData = Nothing
        Next

        '左中括弧のコピー
        Upper = GetUbound(cPublicVar.AlbumLeftBracketObject, 0)
        tempAlbumLeftBracketArray(Index)(0)(PicNum) = Upper + 1

        For k = 0 To Upper
            Dim ObjectData As Object = cPublicVar.AlbumLeftBracketObject(k)
            If ObjectData Is Nothing Then
                Continue For
            End If
            tempAlbumcolLeftBracket(Index)(0).Add(CStr((PicNum - 1) * 1000 + k + 1), ObjectData)
            cPublicVar.AlbumLeftBracketObject(k) = Nothing
            ObjectData = Nothing
        Next

        'PictureBox（クリップアート）のコピー
        Upper = GetUbound(cPublicVar.AlbumClipPicObject, 0)
        tempAlbumClipPicArray(Index)(0)(PicNum) = Upper + 1

        For k = 0 To Upper
            Dim ObjectData As Object = cPublicVar.AlbumClipPicObject(k)
            If ObjectData Is Nothing Then
                Continue For
            End If
            ' An image from a different temp folder needs a free number in the destination folder;
            ' when both folders are the same, the existing file and name are kept.
            If tmpAlbumTempDataFolderPath <> tempAlbumTempDataFolderPath(Index) Then
                Dim FileName1 As String = ObjectData.FileName
                ' A result of 0 means the clip folder is missing or the scan raised, so the
                ' highest-number-plus-one fallback is tried instead.
                Dim FileNumber As Integer = tempAlbumGetClipPicEntryNum(Index)
                If FileNumber = 0 Then
                    FileNumber = tempAlbumGetMaxClipPicNum(Index)
                End If
                Dim FileName2 As String
                ' Bitmaps are stored as .jpg and every other picture type as .emf; FileNumber 7
                ' gives "c00007.jpg" or "c00007.emf".
                If ObjectData.PicType = mClipBoard.EnumPicType.MM_Bitmap Then
                    FileName2 = "c" & FileNumber.ToString("00000") & ".jpg"
                Else
                    FileName2 = "c" & FileNumber.ToString("00000") & ".emf"
                End If
                ' The object gets its new name before the copy, while FileName1 keeps the old one
                ' so the source file can still be found.
                ObjectData.FileName = FileName2
                ' The file moves from the source temp folder to the destination under the new
                ' name, with MM_Cut passed as the mode.
                CopyClipPicFromOneTempFolderToAnother(tmpAlbumTempDataFolderPath, tempAlbumTempDataFolderPath(Index), FileName1, FileName2, cAlbumPageEdit.EnumCopyOrCut.MM_Cut)
            End If
            ' Clip-art objects are added whether or not they were renamed; only the file handling
            ' depends on the folder comparison.
            tempAlbumcolClipPic(Index)(0).Add(CStr((PicNum - 1) * 1000 + k + 1), ObjectData)
            cPublicVar.AlbumClipPicObject(k) = Nothing
            ObjectData = Nothing
        Next

        '多角形のコピー
        Upper = GetUbound(cPublicVar.AlbumPolygonObject, 0)
        tempAlbumPolygonArray(Index)(0)(PicNum) = Upper + 1
        For k = 0 To Upper
            Dim ObjectData As Object = cPublicVar.AlbumPolygonObject(k)
            If ObjectData Is Nothing Then
                Continue For
            End If
            tempAlbumcolPolygon(Index)(0).Add(CStr((PicNum - 1) * 1000 + k + 1), ObjectData)
            cPublicVar.AlbumPolygonObject(k) = Nothing
            ObjectData = Nothing
        Next


        '電柱のコピー
        Upper = GetUbound(cPublicVar.AlbumPoleObject, 0)
        tempAlbumPoleArray(Index)(0)(PicNum) = Upper + 1

        For k = 0 To Upper
            Dim ObjectData As Object = cPublicVar.AlbumPoleObject(k)
            If ObjectData Is Nothing Then
                Continue For
            End If
            tempAlbumcolPole(Index)(0).Add(CStr((PicNum - 1) * 1000 + k + 1), ObjectData)
            cPublicVar.AlbumPoleObject(k) = Nothing
            ObjectData = Nothing
        Next


        'グループのコピー
        Upper = GetUbound(cPublicVar.AlbumGroupObject, 0)
        tempAlbumGroupArray(Index)(0)(PicNum) = Upper + 1
        For k = 0 To Upper
            Dim ObjectData As Object = cPublicVar.AlbumGroupObject(k)
            If ObjectData Is Nothing Then
                Continue For
            End If
            tempAlbumcolGroup(Index)(0).Add(CStr((PicNum - 1) * 1000 + k + 1), ObjectData)
            cPublicVar.AlbumGroupObject(k) = Nothing
            ObjectData = Nothing
        Next

        '寸法のコピー
        Upper = GetUbound(cPublicVar.AlbumMeasureObject, 0)
        tempAlbumMeasureArray(Index)(0)(PicNum) = Upper + 1
        For k = 0 To Upper
            Dim ObjectData As Object = cPublicVar.AlbumMeasureObject(k)
            If ObjectData Is Nothing Then
                Continue For
            End If
            tempAlbumcolMeasure(Index)(0).Add(CStr((PicNum - 1) * 1000 + k + 1), ObjectData)
            cPublicVar.AlbumMeasureObject(k) = Nothing
            ObjectData = Nothing
        Next

        'リードのコピー
        Upper = GetUbound(cPublicVar.AlbumLeadObject, 0)
        tempAlbumLeadArray(Index)(0)(PicNum) = Upper + 1

        For k = 0 To Upper
            Dim ObjectData As Object = cPublicVar.AlbumLeadObject(k)
            If ObjectData Is Nothing Then
                Continue For
            End If
            tempAlbumcolLead(Index)(0).Add(CStr((PicNum - 1) * 1000 + k + 1), ObjectData)
            cPublicVar.AlbumLeadObject(k) = Nothing
            ObjectData = Nothing
        Next

        '折線のコピー
        Upper = GetUbound(cPublicVar.AlbumAddLineObject, 0)
        tempAlbumAddLineArray(Index)(0)(PicNum) = Upper + 1

        For k = 0 To Upper
            Dim ObjectData As Object = cPublicVar.AlbumAddLineObject(k)
            If ObjectData Is Nothing Then
                Continue For
            End If
            tempAlbumcolAddLine(Index)(0).Add(CStr((PicNum - 1) * 1000 + k + 1), ObjectData)
            cPublicVar.AlbumAddLineObject(k) = Nothing
            ObjectData = Nothing
        Next

        'Set(コピー)... = Nothing
        cPublicVar.AlbumYokoTextBoxObject = Nothing
        cPublicVar.AlbumTateTextBoxObject = Nothing
        cPublicVar.AlbumArrowObject = Nothing
        cPublicVar.AlbumEllipseObject = Nothing
        cPublicVar.AlbumRectObject = Nothing
        cPublicVar.AlbumLineObject = Nothing
        cPublicVar.AlbumBracketsObject = Nothing
        cPublicVar.AlbumCurlyBraceObject = Nothing
        cPublicVar.AlbumLeftBracketObject = Nothing
        cPublicVar.AlbumLineBalloonObject = Nothing
        cPublicVar.AlbumPolygonObject = Nothing
        cPublicVar.AlbumPoleObject = Nothing
        cPublicVar.AlbumGroupObject = Nothing
        cPublicVar.AlbumClipPicObject = Nothing
        cPublicVar.AlbumMeasureObject = Nothing
        cPublicVar.AlbumLeadObject = Nothing
        cPublicVar.AlbumAddLineObject = Nothing
        cAlbum1.SetAlbumDirty()
    End Sub

    ''' <summary>
    ''' Returns the lowest unused positive clip number among the .jpg, .jpeg and .emf files in the
    ''' clip folder of album Index. The result is 0 if that folder does not exist or any error
    ''' occurs, and 1 when no such files exist.
    ''' </summary>
    Private Function tempAlbumGetClipPicEntryNum(ByVal Index As Integer) As Integer
        Dim Kazu As Integer
        Dim i As Integer, j As Integer, a As Integer
        Dim ClipNum() As Integer = Nothing
        Dim tmp As Integer
        Dim fPath As String

        Dim astrFiles As String()

        On Error GoTo ErrorHandler
        Kazu = 0

        Dim ClipPicFolder As String = tempAlbumTempDataFolderPath(Index) & cAlbumObjectDraw.ClipFolder

        If DirectoryExists(ClipPicFolder) = True Then
            astrFiles = Directory.GetFiles(ClipPicFolder, "*", SearchOption.TopDirectoryOnly)
            If Not (astrFiles Is Nothing) Then
                For i = 0 To astrFiles.Length - 1
                    ' The extension is matched against upper-case strings, and files with any
                    ' other extension are not counted.
                    Dim ext As String = cAlbum1.GetKAKUTYOSI(astrFiles(i))
                    Select Case ext
                        Case ".JPG", ".JPEG", ".EMF"
                            ' The number is taken from the file name without its first character:
                            ' "c00012" becomes "00012" and then 12; Val yields 0 for text that
                            ' does not start with digits.
                            fPath = Path.GetFileNameWithoutExtension(astrFiles(i))
                            fPath = fPath.Substring(1)
                            a = CInt(Val(fPath))
                            ' The array grows by one element per matching file, so it has exactly
                            ' Kazu entries.
                            ReDim Preserve ClipNum(Kazu)
                            ClipNum(Kazu) = a
                            Kazu = Kazu + 1
                        Case Else
                    End Select
                Next
            End If
        Else
            ' The caller reads 0 as a signal to fall back to tempAlbumGetMaxClipPicNum.
            Return 0
        End If

        If Kazu = 0 Then
            Return 1
        End If

        'シェルソート ----------------------------------------------
        i = 1
        Do While (i < Kazu / 3)
            i = 3 * i + 1
        Loop
        Do While (i > 0)
            For j = i To Kazu - 1
                For a = j - i To 0 Step -i
                    ' Each value is carried back by one gap while it is smaller than its
                    ' neighbour, so the array ends in ascending order.
                    If ClipNum(a) <= ClipNum(a + i) Then
                        Exit For
                    End If
                    tmp = ClipNum(a)
                    ClipNum(a) = ClipNum(a + i)
                    ClipNum(a + i) = tmp
                Next
            Next
            i = CInt(Int(i / 3))
        Loop
        '----------------------------------------------:end:

        If ClipNum(0) > 1 Then
            Return 1
        End If

        ' The first hole between neighbours wins: numbers 1, 2, 4 give 3. Duplicates such as 3, 3
        ' are not a hole, because 3 + 1 < 3 is false.
        For i = 0 To Kazu - 2
            If ClipNum(i) + 1 < ClipNum(i + 1) Then
                Return ClipNum(i) + 1
            End If
        Next i
        ' With no hole the next number after the highest is used, so 1, 2, 3 give 4.
        Return ClipNum(Kazu - 1) + 1
' Reached from any raising statement above; returning 0 sends the caller to the fallback.
ErrorHandler:
        'エラー処理
        tempAlbumGetClipPicEntryNum = 0
        Exit Function
    End Function

    ''' <summary>
    ''' Returns the highest clip number found in the folder plus one, or 1 when the folder holds no
    ''' matching files. When the folder is missing, the function value is never assigned and stays
    ''' 0. Resume Next skips any failing statement.
    ''' </summary>
    Private Function tempAlbumGetMaxClipPicNum(ByVal Index As Integer) As Integer
        Dim Kazu As Integer
        Dim i As Integer, a As Integer
        Dim MaxNum As Integer
        Dim fPath As String

        Dim astrFiles As String()

        On Error Resume Next
        Kazu = 0
        MaxNum = 0

        Dim ClipPicFolder As String = tempAlbumTempDataFolderPath(Index) & cAlbumObjectDraw.ClipFolder

        If DirectoryExists(ClipPicFolder) = True Then
            If DirectoryExists(ClipPicFolder) = True Then
                astrFiles = Directory.GetFiles(ClipPicFolder, "*", SearchOption.TopDirectoryOnly)
                If Not (astrFiles Is Nothing) Then
                    For i = 0 To astrFiles.Length - 1
                        Dim ext As String = cAlbum1.GetKAKUTYOSI(astrFiles(i))
                        Select Case ext
                            Case ".JPG", ".JPEG", ".EMF"
                                fPath = Path.GetFileNameWithoutExtension(astrFiles(i))
                                ' Numbers are parsed the same way as in
                                ' tempAlbumGetClipPicEntryNum, so both functions agree on which
                                ' number a file carries.
                                fPath = fPath.Substring(1)
                                a = CInt(Val(fPath))
                                If MaxNum < a Then
                                    MaxNum = a
                                End If
                            Case Else
                        End Select
                    Next
                End If
            End If
            ' This is the only assignment of the result, and it happens only inside the
            ' folder-exists branch.
            tempAlbumGetMaxClipPicNum = MaxNum + 1
        End If
    End Function
End Module
End Namespace

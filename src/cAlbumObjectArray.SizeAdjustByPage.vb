' Finds clip picture numbers in the album's temporary clip folder, and rescales drawn objects when
' the picture size or the Mamezu size changes. The two clip functions read .JPG, .JPEG and .EMF
' file names, drop the first character and read the rest as a number; one returns the lowest free
' number, the other returns the largest number plus one. Each resize routine computes horizontal
' and vertical ratios as new size over old size and passes them to ObjectSizeAdjust, using layer 0
' for pictures and layer 1 for Mamezu. The per-picture routines first ask IsAllObjectExists, so
' pictures with no objects on a layer are skipped.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Module cAlbumObjectArray
    'アルバムオブジェクト配列

    '横書きテキストボックス
    '縦書きテキストボックス
    '矢印
    '楕円
    '四角ボックス
    ''直線
    ''カッコＲ
    ''ブレスＬ
    ''カッコＬ
    ''クリップピクチャー
    ''吹出し
    ''フリーライン
    ''ポール
    ''引き出し線
    ''追加線


    'クリップフォルダから追加するクリップ画像の新Ｎｏを取得する
    Public Function GetClipPicEntryNum() As Integer
        ' Returns the lowest unused clip number: collects file numbers, sorts them, then looks for
        ' the first hole. For files numbered 1, 2 and 4 it returns 3. It returns 1 when no file
        ' matches, and 0 when the folder is missing or any error occurs.
        Dim i, j, l As Integer
        Dim tmpStr As String
        Dim tmpNum As Integer
        Dim NumCount As Integer
        Dim NewNum As Integer
        Dim NumArray() As Integer = Nothing

        On Error GoTo ErrorHandler

        NumCount = 0
        Dim ClipFolderPath As String = String.Concat(cPublicVar.m_AlbumTempDataFolderPath, cAlbumObjectDraw.ClipFolder)

        If Not DirectoryExists(ClipFolderPath) Then Return 0

        Dim files As String() = Directory.GetFiles(ClipFolderPath, "*", SearchOption.TopDirectoryOnly)
        If files IsNot Nothing Then
            For i = 0 To files.Length - 1
                ' Files with other extensions are ignored, so they never take up a number.
                tmpStr = GetKAKUTYOSI(files(i))

                Select Case tmpStr
                    Case ".JPG", ".JPEG", ".EMF"
                    Case Else
                        Continue For
                End Select

                Dim Fname As String = Path.GetFileNameWithoutExtension(files(i))

                ' Val reads only leading digits, so a remainder such as "12a" gives 12 and a
                ' non-numeric remainder gives 0.
                Fname = Fname.Substring(1)
                NewNum = CInt(Val(Fname))

                ' The array grows by one slot per matching file, so its size always equals
                ' NumCount.
                ReDim Preserve NumArray(NumCount)
                NumArray(NumCount) = NewNum
                NumCount = NumCount + 1
            Next
        End If

        ' With no numbered files, numbering starts at 1.
        If NumCount = 0 Then Return 1

        ' Shell sort with gaps 1, 4, 13, and so on, taking the largest gap below NumCount/3; for
        ' 10 files the gaps are 4 and then 1.
        Dim gap As Integer = 1
        While (gap < NumCount / 3)
            gap = 3 * gap + 1
        End While

        While (gap > 0)
            For i = gap To NumCount - 1
                ' Steps back by gap, swapping until the earlier value is not larger, which leaves
                ' the array in ascending order.
                For j = i - gap To 0 Step -gap
                    If (NumArray(j) <= NumArray(j + gap)) Then
                        Exit For
                    End If

                    tmpNum = NumArray(j)
                    NumArray(j) = NumArray(j + gap)
                    NumArray(j + gap) = tmpNum
                Next j
            Next i

            ' Int(1/3) is 0, so the loop ends after the gap-1 pass.
            gap = Int(gap / 3)
        End While

        ' If the smallest number is above 1, then 1 is free.
        If NumArray(0) > 1 Then
            Return 1
        End If
        For l = 0 To NumCount - 2
            ' Duplicates differ by 0 and do not count as a hole; for 1, 2, 2, 5 the result is 3.
            If NumArray(l) + 1 < NumArray(l + 1) Then
                Return NumArray(l) + 1
            End If
        Next
        ' The numbers run without a hole, so the next one follows the largest.
        Return NumArray(NumCount - 1) + 1

ErrorHandler:
        ' Same value as a missing folder, so callers cannot tell the two cases apart.
        Return 0
    End Function

    'クリップフォルダから追加するクリップ画像の
    '最大Ｎｏを取得する
    Public Function GetMaxClipPicNum() As Integer
        ' Any failing statement is skipped; if Substring or CInt fails, j keeps its value from the
        ' previous file.
        On Error Resume Next

        Dim i, j As Integer
        Dim tmpStr As String
        Dim tmpNum As Integer = 0

        Dim ClipFolderPath As String = String.Concat(cPublicVar.m_AlbumTempDataFolderPath, cAlbumObjectDraw.ClipFolder)
        If Not DirectoryExists(ClipFolderPath) Then Return 0

        If DirectoryExists(ClipFolderPath) Then
            Dim files As String() = Directory.GetFiles(ClipFolderPath, "*", SearchOption.TopDirectoryOnly)
            If files IsNot Nothing Then
                For i = 0 To files.Length - 1
                    tmpStr = GetKAKUTYOSI(files(i))

                    Select Case tmpStr
                        Case ".JPG", ".JPEG", ".EMF"
                        Case Else
                            Continue For
                    End Select

                    Dim Fname As String = Path.GetFileNameWithoutExtension(files(i))

                    Fname = Fname.Substring(1)
                    j = CInt(Val(Fname))

                    ' Tracks only the maximum and ignores holes, so 1, 2, 4 gives 5 and an empty
                    ' folder gives 1.
                    If tmpNum < j Then
                        tmpNum = j
                    End If

                Next
            End If
        End If
        Return tmpNum + 1
    End Function

    '指定のページのオブジェクトの大きさを変更
    Public Sub ObjectSizeAdjustByPage(ByVal NStart As Integer, ByVal NEnd As Integer, ByVal sPicture As System.Drawing.SizeF, ByVal OldsPicture As System.Drawing.SizeF, ByVal sMamezuSize As System.Drawing.SizeF, ByVal OldsMamezuSize As System.Drawing.SizeF, ByVal emPageInfo As PageInfo)
        ' Rescales every picture on pages NStart to NEnd whose page info equals emPageInfo. Old
        ' 100x80 and new 150x40 give hRate 1.5 and vRate 0.5.
        On Error Resume Next
        Dim hRate As Single
        Dim vRate As Single
        Dim i As Integer
        Dim j As Integer
        Dim NumberOfPicture As Integer
        Dim Offset As Integer

        If sPicture.Width <> OldsPicture.Width Or sPicture.Height <> OldsPicture.Height Then
            ' A zero old size would divide by zero, so that page range is left untouched.
            If OldsPicture.Width <> 0 And OldsPicture.Height <> 0 Then
                hRate = sPicture.Width / OldsPicture.Width
                vRate = sPicture.Height / OldsPicture.Height
                For i = NStart To NEnd
                    If cPageAttribute.IsPageInfoEqual(tmPageInfo(i), emPageInfo) Then

                        NumberOfPicture = cPageAttribute.GetKosu(i)
                        ' Offset comes from page i-1, so page-local picture numbers 1 to
                        ' NumberOfPicture become the numbers passed to ObjectSizeAdjust.
                        Offset = cPageAttribute.GetTotalKosu(i - 1)

                        For j = 1 To NumberOfPicture
                            '写真の大きさを変更
                            Call ObjectSizeAdjust(0, hRate, vRate, j + Offset, True)
                        Next
                    End If
                Next
            End If
        End If
        ' A zero new Mamezu size skips the layer-1 pass entirely, even if the old size was
        ' nonzero.
        If sMamezuSize.Width <> 0 And sMamezuSize.Height <> 0 Then
            If sMamezuSize.Width <> OldsMamezuSize.Width Or sMamezuSize.Height <> OldsMamezuSize.Height Then
                If OldsMamezuSize.Width <> 0 And OldsMamezuSize.Height <> 0 Then
                    hRate = sMamezuSize.Width / OldsMamezuSize.Width
                    vRate = sMamezuSize.Height / OldsMamezuSize.Height
                    For i = NStart To NEnd
                        If cPageAttribute.IsPageInfoEqual(tmPageInfo(i), emPageInfo) Then

                            NumberOfPicture = cPageAttribute.GetKosu(i)
                            Offset = cPageAttribute.GetTotalKosu(i - 1)
                            For j = 1 To NumberOfPicture
                                Call ObjectSizeAdjust(1, hRate, vRate, j + Offset, True)
                            Next
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    'オブジェクトが１つでも存在するか
    Private Function IsAllObjectExists(ByVal Index As Integer, ByVal PicNum As Integer) As Boolean
        ' Sums the entries at (Index, PicNum) across the fifteen object arrays; a nonzero sum
        ' means True. PicNum below 1 or past the bound from cDrawPicture.GetUbound gives False,
        ' and an exception leaves the default False.
        Dim tmpN As Integer
        Try
            If PicNum < 1 Or PicNum > cDrawPicture.GetUbound(YokoTextBoxArray, 1) Then
                IsAllObjectExists = False
                Exit Function
            End If
            tmpN = YokoTextBoxArray(Index, PicNum) + _
                   ArrowArray(Index, PicNum) + _
                   EllipseArray(Index, PicNum) + _
                   TateTextBoxArray(Index, PicNum) + _
                   RectArray(Index, PicNum) + _
                   LineArray(Index, PicNum) + _
                   BracketsArray(Index, PicNum) + _
                   CurlyBraceArray(Index, PicNum) + _
                   LeftBracketArray(Index, PicNum) + _
                   ClipPicArray(Index, PicNum) + _
                   LineBalloonArray(Index, PicNum) + _
                   PolygonArray(Index, PicNum) + _
                   PoleArray(Index, PicNum) + _
                   LeadArray(Index, PicNum) + _
                   AddLineArray(Index, PicNum)
            If tmpN <> 0 Then
                IsAllObjectExists = True
            Else
                IsAllObjectExists = False
            End If
        Catch ex As Exception
        End Try
    End Function

    'オブジェクトの大きさを変更（写真単位）
    Public Sub ObjectSizeAdjustByPic(ByVal NStart As Integer, ByVal NEnd As Integer, ByVal sPicture As System.Drawing.SizeF, ByVal OldsPicture() As System.Drawing.SizeF, ByVal sMamezuSize As System.Drawing.SizeF, ByVal OldsMamezuSize() As System.Drawing.SizeF)
        ' Uses one new size for all pictures and an old size per picture. A picture number below
        ' the old array's lower bound uses its first element; one above it uses the element at the
        ' index from cDrawPicture.GetUbound.
        On Error Resume Next
        Dim hRate As Single
        Dim vRate As Single
        Dim i As Integer
        Dim tmpSizeF As System.Drawing.SizeF

        For i = NStart To NEnd
            ' Pictures with no layer-0 objects are not rescaled, and their old size is not read.
            If IsAllObjectExists(0, i) = True Then
                If i < LBound(OldsPicture) Then
                    tmpSizeF = OldsPicture(LBound(OldsPicture))
                ElseIf i > UBound(OldsPicture) Then
                    tmpSizeF = OldsPicture(cDrawPicture.GetUbound(OldsPicture, 0))
                Else
                    tmpSizeF = OldsPicture(i)
                End If

                ' Both old dimensions must be nonzero before dividing, and equal sizes are skipped
                ' as a no-op.
                If tmpSizeF.Width <> 0 And tmpSizeF.Height <> 0 Then
                    If sPicture.Width <> tmpSizeF.Width Or sPicture.Height <> tmpSizeF.Height Then
                        hRate = sPicture.Width / tmpSizeF.Width
                        vRate = sPicture.Height / tmpSizeF.Height
                        Call ObjectSizeAdjust(0, hRate, vRate, i, True)
                    End If
                End If
            End If
        Next i
        For i = NStart To NEnd
            If IsAllObjectExists(1, i) = True Then
                If i < LBound(OldsMamezuSize) Then
                    tmpSizeF = OldsMamezuSize(LBound(OldsMamezuSize))
                ElseIf i > UBound(OldsMamezuSize) Then
                    tmpSizeF = OldsMamezuSize(cDrawPicture.GetUbound(OldsMamezuSize, 0))
                Else
                    tmpSizeF = OldsMamezuSize(i)
                End If
                ' The Mamezu pass needs a nonzero target as well as a nonzero old size.
                If sMamezuSize.Width <> 0 And sMamezuSize.Height <> 0 Then
                    If tmpSizeF.Width <> 0 And tmpSizeF.Height <> 0 Then
                        If sMamezuSize.Width <> tmpSizeF.Width Or sMamezuSize.Height <> tmpSizeF.Height Then
                            hRate = sMamezuSize.Width / tmpSizeF.Width
                            vRate = sMamezuSize.Height / tmpSizeF.Height
                            Call ObjectSizeAdjust(1, hRate, vRate, i, True)
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    'オブジェクトの大きさを変更（写真ごとのサイズで写真単位）
    Public Sub ObjectSizeAdjustByPicByPic(ByVal NStart As Integer, ByVal NEnd As Integer, ByVal sPicture() As System.Drawing.SizeF, ByVal OldsPicture() As System.Drawing.SizeF, ByVal sMamezuSize() As System.Drawing.SizeF, ByVal OldsMamezuSize() As System.Drawing.SizeF)
        ' All four arrays are indexed directly by picture number, so they must cover NStart to
        ' NEnd; each picture's own new and old sizes give its ratios.
        On Error Resume Next
        Dim hRate As Single
        Dim vRate As Single
        Dim i As Integer

        For i = NStart To NEnd
            If IsAllObjectExists(0, i) = True Then
                If OldsPicture(i).Width <> 0 And OldsPicture(i).Height <> 0 Then
                    If sPicture(i).Width <> OldsPicture(i).Width Or sPicture(i).Height <> OldsPicture(i).Height Then
                        hRate = sPicture(i).Width / OldsPicture(i).Width
                        vRate = sPicture(i).Height / OldsPicture(i).Height
                        Call ObjectSizeAdjust(0, hRate, vRate, i, True)
                    End If
                End If
            End If
        Next i
        For i = NStart To NEnd
            If IsAllObjectExists(1, i) = True Then
                ' The layer-1 ratio is computed only when both the new and old Mamezu sizes are
                ' nonzero in each dimension.
                If sMamezuSize(i).Width <> 0 And sMamezuSize(i).Height <> 0 Then
                    If OldsMamezuSize(i).Width <> 0 And OldsMamezuSize(i).Height <> 0 Then
                        If sMamezuSize(i).Width <> OldsMamezuSize(i).Width Or sMamezuSize(i).Height <> OldsMamezuSize(i).Height Then
                            hRate = sMamezuSize(i).Width / OldsMamezuSize(i).Width
                            vRate = sMamezuSize(i).Height / OldsMamezuSize(i).Height
                            Call ObjectSizeAdjust(1, hRate, vRate, i, True)
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Keeps sizes 6 to 20 unchanged and raises smaller ones to 6. Sizes above 20 drop to the even
    ''' step below them and are capped at 28, so 21 gives 20, 23 gives 22, and 35 gives 28.
    ''' </summary>
    Private Function retNearFontsize(ByVal tmpFontSize As Integer) As Integer
        If tmpFontSize >= 6 And tmpFontSize <= 20 Then
            retNearFontsize = tmpFontSize
        ElseIf tmpFontSize < 6 Then
            retNearFontsize = 6
        ElseIf tmpFontSize > 20 Then
            If tmpFontSize < 22 Then
                retNearFontsize = 20
            ElseIf tmpFontSize >= 22 And tmpFontSize < 24 Then
                retNearFontsize = 22
            ElseIf tmpFontSize >= 24 And tmpFontSize < 26 Then
                retNearFontsize = 24
            ElseIf tmpFontSize >= 26 And tmpFontSize < 28 Then
                retNearFontsize = 26
            Else
                retNearFontsize = 28
            End If
        End If
    End Function
End Module
End Namespace

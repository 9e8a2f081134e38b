' Moves the drawing objects held in the module-level Mamezu arrays into one destination album
' page, and separately discards those arrays without moving them anywhere. The arrays hold text
' boxes, balloons, shapes, brackets, groups, measures, leads and clipped pictures. The paste
' routine treats each kind of object the same way: it records the array length as that page's
' count, adds every non-Nothing element to the page's keyed collection, and empties the source
' slot. Clipped pictures are the exception, because each one refers to an image file in an album
' temp folder. That file is renamed and handed over when the source folder differs from the
' destination's. Both routines end by setting the arrays they handle to Nothing, so those arrays
' must be refilled before either routine has anything to work on.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports Microsoft.WindowsAPICodePack
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Namespace FreePhotomasterPro.NET
Partial Module cAlbumPicCopyCut

    ''' <summary>
    ''' Index selects the destination album in the cAlbumMultiShow temp arrays, and
    ''' tmpAlbumTempDataFolderPath is the temp folder the objects came from. PicNum is the one-based
    ''' page number, used both as the count slot and as the base of each collection key. The second
    ''' index is 1 in every collection and count array written here.
    ''' </summary>
    Public Sub SubMamezuPasteObjectToOtherAlbumPage(ByVal Index As Integer, ByVal tmpAlbumTempDataFolderPath As String, ByVal PicNum As Integer)
        ' Any runtime error is skipped and execution resumes at the next statement. A failed Add,
        ' for example with a key already in the collection, still lets the loop clear that slot
        ' and go on, and the caller gets no error back.
        On Error Resume Next
        Dim j, i As Integer
        Dim ObjTemp As Object
        Dim userRes As MsgBoxResult
        Dim tmpstr As String
        Dim NewFileName As String
        Dim TmpClipPic As cClipPic
        Dim ClipNum As Integer
        Dim DstFilePath, SrcFilePath As String
        '貼り付け済み枠情報オブジェクトを移動ｸﾘｯﾌﾟボードからﾌｫｰｶｽのあるｱﾙﾊﾞﾑのMamezu配列に移し、ﾃﾞｽﾄｱﾙﾊﾞﾑの帖目情報にﾃﾞｰﾀを移す

        '横書文字枠情報
        j = cDrawPicture.GetUbound(MamezuYokoTextBoxObject, 0)
        ' The stored count is the upper bound plus one, the number of slots including any Nothing
        ' slots that the loop skips. With an upper bound of 4, the page records 5 even if only
        ' three objects are added.
        cAlbumMultiShow.tempAlbumYokoTextBoxArray(Index)(1)(PicNum) = j + 1

        For i = 0 To j
            ObjTemp = MamezuYokoTextBoxObject(i)
            If ObjTemp Is Nothing = False Then
                ' Keys reserve a block of 1000 per page: for PicNum 3 and i 4 the key is
                ' (3-1)*1000+4+1 = 2005. An index of 1000 or more would run into the next page's
                ' block: PicNum 1 with i 1000 gives 1001, the same key as PicNum 2 with i 0.
                cAlbumMultiShow.tempAlbumcolYokoTextBox(Index)(1).Add(CStr((PicNum - 1) * 1000 + i + 1), ObjTemp)
                'ｱﾙﾊﾞﾑ情報からは削除したけど画像はそのままである事
                MamezuYokoTextBoxObject(i) = Nothing
                ObjTemp = Nothing
            End If
        Next i

        '吹き出し情報クラス
        j = cDrawPicture.GetUbound(MamezuLineBalloonObject, 0)
        ' Balloons, and each kind after them, follow the same count, key and clear steps as the
        ' horizontal text boxes above; only the source array and destination collection change.
        cAlbumMultiShow.tempAlbumLineBalloonArray(Index)(1)(PicNum) = j + 1

        For i = 0 To j
            ObjTemp = MamezuLineBalloonObject(i)
            If ObjTemp Is Nothing = False Then
                cAlbumMultiShow.tempAlbumcolLineBalloon(Index)(1).Add(CStr((PicNum - 1) * 1000 + i + 1), ObjTemp)
                MamezuLineBalloonObject(i) = Nothing
                ObjTemp = Nothing
            End If
        Next i

        '縦書文字枠情報クラス
        j = cDrawPicture.GetUbound(MamezuTateTextBoxObject, 0)
        cAlbumMultiShow.tempAlbumTateTextBoxArray(Index)(1)(PicNum) = j + 1

        For i = 0 To j
            ObjTemp = MamezuTateTextBoxObject(i)
            If ObjTemp Is Nothing = False Then
                cAlbumMultiShow.tempAlbumcolTateTextBox(Index)(1).Add(CStr((PicNum - 1) * 1000 + i + 1), ObjTemp)
                '画像はそのままであることを確認してから
                MamezuTateTextBoxObject(i) = Nothing
                ObjTemp = Nothing
            End If
        Next i

        '矢印
        j = cDrawPicture.GetUbound(MamezuArrowObject, 0)
        cAlbumMultiShow.tempAlbumArrowArray(Index)(1)(PicNum) = j + 1

        For i = 0 To j
            ObjTemp = MamezuArrowObject(i)
            If ObjTemp Is Nothing = False Then
                cAlbumMultiShow.tempAlbumcolArrow(Index)(1).Add(CStr((PicNum - 1) * 1000 + i + 1), ObjTemp)
                MamezuArrowObject(i) = Nothing
                ObjTemp = Nothing
            End If
        Next i

        '楕円オブジェクトクラス
        j = cDrawPicture.GetUbound(MamezuEllipseObject, 0)
        cAlbumMultiShow.tempAlbumEllipseArray(Index)(1)(PicNum) = j + 1

        For i = 0 To j
            ObjTemp = MamezuEllipseObject(i)
            If ObjTemp Is Nothing = False Then
                cAlbumMultiShow.tempAlbumcolEllipse(Index)(1).Add(CStr((PicNum - 1) * 1000 + i + 1), ObjTemp)
                MamezuEllipseObject(i) = Nothing
                ObjTemp = Nothing
            End If
        Next i

        '□オブジェクトクラス
        j = cDrawPicture.GetUbound(MamezuRectObject, 0)
        cAlbumMultiShow.tempAlbumRectArray(Index)(1)(PicNum) = j + 1
        For i = 0 To j
            ObjTemp = MamezuRectObject(i)
            If ObjTemp Is Nothing = False Then
                cAlbumMultiShow.tempAlbumcolRect(Index)(1).Add(CStr((PicNum - 1) * 1000 + i + 1), ObjTemp)
                MamezuRectObject(i) = Nothing
                ObjTemp = Nothing
            End If
        Next i

        '直線オブジェクトクラス
        j = cDrawPicture.GetUbound(MamezuLineObject, 0)
        cAlbumMultiShow.tempAlbumLineArray(Index)(1)(PicNum) = j + 1

        For i = 0 To j
            ObjTemp = MamezuLineObject(i)
            If ObjTemp Is Nothing = False Then
                cAlbumMultiShow.tempAlbumcolLine(Index)(1).Add(CStr((PicNum - 1) * 1000 + i + 1), ObjTemp)
                MamezuLineObject(i) = Nothing
                ObjTemp = Nothing
            End If
        Next i

        '解像度の枠オブジェクトクラス
        j = cDrawPicture.GetUbound(MamezuBracketsObject, 0)
        cAlbumMultiShow.tempAlbumBracketsArray(Index)(1)(PicNum) = j + 1

        For i = 0 To j
            ObjTemp = MamezuBracketsObject(i)
            If ObjTemp Is Nothing = False Then
                cAlbumMultiShow.tempAlbumcolBrackets(Index)(1).Add(CStr((PicNum - 1) * 1000 + i + 1), ObjTemp)
                MamezuBracketsObject(i) = Nothing
                ObjTemp = Nothing
            End If
        Next i

        '中括弧
        j = cDrawPicture.GetUbound(MamezuCurlyBraceObject, 0)
        cAlbumMultiShow.tempAlbumCurlyBraceArray(Index)(1)(PicNum) = j + 1

        For i = 0 To j
            ObjTemp = MamezuCurlyBraceObject(i)
            If ObjTemp Is Nothing = False Then
                cAlbumMultiShow.tempAlbumcolCurlyBrace(Index)(1).Add(CStr((PicNum - 1) * 1000 + i + 1), ObjTemp)

                ' 画像はそのままであることを確認してから
                MamezuCurlyBraceObject(i) = Nothing
                ObjTemp = Nothing
            End If
        Next i

        '左括弧オブジェクトクラス
        j = cDrawPicture.GetUbound(MamezuLeftBracketObject, 0)
        cAlbumMultiShow.tempAlbumLeftBracketArray(Index)(1)(PicNum) = j + 1

        For i = 0 To j
            ObjTemp = MamezuLeftBracketObject(i)
            If ObjTemp Is Nothing = False Then
                cAlbumMultiShow.tempAlbumcolLeftBracket(Index)(1).Add(CStr((PicNum - 1) * 1000 + i + 1), ObjTemp)
                MamezuLeftBracketObject(i) = Nothing
                ObjTemp = Nothing
            End If
        Next i

        'ポリゴンオブジェクトクラス
        j = cDrawPicture.GetUbound(MamezuPolygonObject, 0)
        cAlbumMultiShow.tempAlbumPolygonArray(Index)(1)(PicNum) = j + 1

        For i = 0 To j
            ObjTemp = MamezuPolygonObject(i)
            If ObjTemp Is Nothing = False Then
                cAlbumMultiShow.tempAlbumcolPolygon(Index)(1).Add(CStr((PicNum - 1) * 1000 + i + 1), ObjTemp)
                MamezuPolygonObject(i) = Nothing
                ObjTemp = Nothing
            End If
        Next i

        '折れ線オブジェクトクラス
        j = cDrawPicture.GetUbound(MamezuPoleObject, 0)
        cAlbumMultiShow.tempAlbumPoleArray(Index)(1)(PicNum) = j + 1

        For i = 0 To j

            ObjTemp = MamezuPoleObject(i)
            If ObjTemp Is Nothing = False Then
                cAlbumMultiShow.tempAlbumcolPole(Index)(1).Add(CStr((PicNum - 1) * 1000 + i + 1), ObjTemp)
                MamezuPoleObject(i) = Nothing
                ObjTemp = Nothing
            End If
        Next i

        'グループオブジェクトクラス
        j = cDrawPicture.GetUbound(MamezuGroupObject, 0)
        cAlbumMultiShow.tempAlbumGroupArray(Index)(1)(PicNum) = j + 1

        For i = 0 To j

            ObjTemp = MamezuGroupObject(i)
            If ObjTemp Is Nothing = False Then
                cAlbumMultiShow.tempAlbumcolGroup(Index)(1).Add(CStr((PicNum - 1) * 1000 + i + 1), ObjTemp)
                MamezuGroupObject(i) = Nothing
                ObjTemp = Nothing
            End If
        Next i

        '計測オブジェクトクラス
        j = cDrawPicture.GetUbound(MamezuMeasureObject, 0)
        cAlbumMultiShow.tempAlbumMeasureArray(Index)(1)(PicNum) = j + 1

        For i = 0 To j
            ObjTemp = MamezuMeasureObject(i)
            If ObjTemp Is Nothing = False Then
                cAlbumMultiShow.tempAlbumcolMeasure(Index)(1).Add(CStr((PicNum - 1) * 1000 + i + 1), ObjTemp)
                MamezuMeasureObject(i) = Nothing
                ObjTemp = Nothing
            End If
        Next i


        'リードオブジェクトクラス
        j = cDrawPicture.GetUbound(MamezuLeadObject, 0)
        cAlbumMultiShow.tempAlbumLeadArray(Index)(1)(PicNum) = j + 1

        For i = 0 To j
            ObjTemp = MamezuLeadObject(i)
            If ObjTemp Is Nothing = False Then
                cAlbumMultiShow.tempAlbumcolLead(Index)(1).Add(CStr((PicNum - 1) * 1000 + i + 1), ObjTemp)
                MamezuLeadObject(i) = Nothing
                ObjTemp = Nothing
            End If
        Next i


        '切抜き画像オブジェクト
        j = cDrawPicture.GetUbound(MamezuClipPicObject, 0)
        ' Clipped pictures use the same count and key scheme, but each object also names an image
        ' file that may have to move between album temp folders before the object is stored.
        cAlbumMultiShow.tempAlbumClipPicArray(Index)(1)(PicNum) = j + 1

        For i = 0 To j
            ObjTemp = MamezuClipPicObject(i)
            ' The two folder paths are compared as exact strings. When the objects were cut from
            ' the destination album itself, the file is already in place and the object is added
            ' with its name unchanged.
            If tmpAlbumTempDataFolderPath <> cAlbumMultiShow.tempAlbumTempDataFolderPath(Index) Then
                '同じｱﾙﾊﾞﾑ内だけで作業している訳ではない。
                tmpstr = ObjTemp.FileName
                '切抜枠で唯一どうしても必要なのはファイル名
                'つまり追加すべきオブジェクト（フォルダパスを含む）が貼付先の
                'Temp\ClipFolderに無ければコピーし、
                'ファイル名が重複していたら名前を変更してコピーすれば良いのです。
                'つまりファイル名にこだわる必要はないのです。
                ClipNum = tempAlbumGetClipPicEntryNum(Index)

                ' A zero entry number falls back to the album's maximum clip picture number, so
                ' the new file name is still derived from a number held by the destination album.
                If ClipNum = 0 Then
                    ClipNum = tempAlbumGetMaxClipPicNum(Index)
                End If

                ' Bitmaps get a .jpg name and any other PicType gets an .emf name. ClipNum 42
                ' gives c00042.jpg or c00042.emf, with the number padded to five digits.
                If ObjTemp.PicType = EnumPicType.MM_Bitmap Then
                    NewFileName = "c" & ClipNum.ToString("00000") & ".jpg"
                Else
                    NewFileName = "c" & ClipNum.ToString("00000") & ".emf"
                End If

                ' The object is renamed before the copy, so the frame stored in the destination
                ' page points at the file name the copy creates. Meanwhile tmpstr keeps the old
                ' name needed to find the source file.
                ObjTemp.FileName = NewFileName
                ' The file is handed over in MM_Cut mode, from its old name in the source temp
                ' folder to NewFileName in the destination album's temp folder.
                CopyClipPicFromOneTempFolderToAnother(tmpAlbumTempDataFolderPath, cAlbumMultiShow.tempAlbumTempDataFolderPath(Index), tmpstr, NewFileName, EnumCopyOrCut.MM_Cut)
            End If

            ' Added after any rename, so the stored object already carries the destination file
            ' name.
            cAlbumMultiShow.tempAlbumcolClipPic(Index)(1).Add(CStr((PicNum - 1) * 1000 + i + 1), ObjTemp)
            '画像はそのままであることを確認してから
            MamezuClipPicObject(i) = Nothing
            ObjTemp = Nothing
        Next i

        '全てのObjectを完全コピーする！！！
        'ｸﾘｯﾌﾟﾎﾞｰﾄﾞ経由か普通に貼付かは関係なく貼付先のﾃﾞｰﾀ構造が同じであればﾃﾞｰﾀはそのままｺﾋﾟｰ出来る！

        MamezuYokoTextBoxObject = Nothing
        ' After the per-slot clearing, the arrays themselves are released. MamezuAddLineObject is
        ' not among them and keeps its contents in this routine.
        MamezuTateTextBoxObject = Nothing
        MamezuArrowObject = Nothing
        MamezuEllipseObject = Nothing
        MamezuRectObject = Nothing
        MamezuLineObject = Nothing
        MamezuBracketsObject = Nothing
        MamezuCurlyBraceObject = Nothing
        MamezuLeftBracketObject = Nothing
        MamezuLineBalloonObject = Nothing
        MamezuPolygonObject = Nothing            'ポリゴンオブジェクトクラス
        MamezuPoleObject = Nothing            '折れ線オブジェクトクラス
        MamezuGroupObject = Nothing            'グループオブジェクトクラス
        MamezuMeasureObject = Nothing            '計測オブジェクトクラス
        MamezuLeadObject = Nothing
        MamezuClipPicObject = Nothing
        ' Set only after every kind has been moved, so the dirty state covers the whole paste
        ' rather than a partial one.
        cAlbum1.SetAlbumDirty()      '現在のページにDirtyｸﾞﾛｰﾊﾞﾙをｾｯﾄ
    End Sub


    ''' <summary>
    ''' Drops the objects in the Mamezu arrays without adding them to any album, then releases the
    ''' arrays. There is no On Error handler here, so a runtime error stops the routine and reaches
    ''' the caller.
    ''' </summary>
    Sub DeleteCutMamezuPicInfoObject()
        Dim i As Integer
        Dim j As Integer
        Dim ClipPicinfo As cClipPic
        Dim ObjTemp As Object
        Dim ClipPicFolder, FileName, filespec As String


        ''----------------------------------------------------------------
        '枠画像に関する情報オブジェクトの破棄
        ''----------------------------------------------------------------

        '横書文字枠情報
        j = cDrawPicture.GetUbound(MamezuYokoTextBoxObject, 0)
        ' Each slot is set to Nothing before the whole array is dropped at the end, the same order
        ' the paste routine uses.
        For i = 0 To j

            MamezuYokoTextBoxObject(i) = Nothing


        Next i


        '吹き出し情報クラス
        j = cDrawPicture.GetUbound(MamezuLineBalloonObject, 0)
        For i = 0 To j

            MamezuLineBalloonObject(i) = Nothing


        Next i

        '縦書文字枠情報クラス
        j = cDrawPicture.GetUbound(MamezuTateTextBoxObject, 0)
        For i = 0 To j

            MamezuTateTextBoxObject(i) = Nothing


        Next i

        '矢印
        j = cDrawPicture.GetUbound(MamezuArrowObject, 0)
        For i = 0 To j


            MamezuArrowObject(i) = Nothing

        Next i

        '楕円オブジェクトクラス
        j = cDrawPicture.GetUbound(MamezuEllipseObject, 0)
        For i = 0 To j
            MamezuEllipseObject(i) = Nothing
        Next i

        '□オブジェクトクラス
        j = cDrawPicture.GetUbound(MamezuRectObject, 0)

        For i = 0 To j

            MamezuRectObject(i) = Nothing
        Next i

        '直線オブジェクトクラス
        j = cDrawPicture.GetUbound(MamezuLineObject, 0)
        For i = 0 To j

            MamezuLineObject(i) = Nothing

        Next i

        '解像度の枠オブジェクトクラス
        j = cDrawPicture.GetUbound(MamezuBracketsObject, 0)

        For i = 0 To j
            MamezuBracketsObject(i) = Nothing

        Next i

        '中括弧
        j = cDrawPicture.GetUbound(MamezuCurlyBraceObject, 0)
        For i = 0 To j


            MamezuCurlyBraceObject(i) = Nothing

        Next i

        '左括弧オブジェクトクラス
        j = cDrawPicture.GetUbound(MamezuLeftBracketObject, 0)

        For i = 0 To j
            MamezuLeftBracketObject(i) = Nothing

        Next i

        'ポリゴンオブジェクトクラス
        j = cDrawPicture.GetUbound(MamezuPolygonObject, 0)
        For i = 0 To j

            MamezuPolygonObject(i) = Nothing
        Next i

        '折れ線オブジェクトクラス
        j = cDrawPicture.GetUbound(MamezuPoleObject, 0)

        For i = 0 To j

            MamezuPoleObject(i) = Nothing
        Next i

        'グループオブジェクトクラス
        j = cDrawPicture.GetUbound(MamezuGroupObject, 0)
        For i = 0 To j

            MamezuGroupObject(i) = Nothing
        Next i

        '計測オブジェクトクラス
        j = cDrawPicture.GetUbound(MamezuMeasureObject, 0)


        For i = 0 To j
            MamezuMeasureObject(i) = Nothing
        Next i

        'リードオブジェクトクラス
        j = cDrawPicture.GetUbound(MamezuLeadObject, 0)
        For i = 0 To j

            MamezuLeadObject(i) = Nothing
        Next i

        '追加線オブジェクト
        j = cDrawPicture.GetUbound(MamezuAddLineObject, 0)
        For i = 0 To j

            ' Additional-line objects are cleared only here; the paste routine does not transfer
            ' them.
            MamezuAddLineObject(i) = Nothing
        Next i


        '切抜き画像オブジェクト
        j = cDrawPicture.GetUbound(MamezuClipPicObject, 0)
        ' The clip-picture block runs only when the upper bound is zero or more, so an empty
        ' result skips the folder lookup entirely.
        If j >= 0 Then      '7/5/2017 既存ｱﾙﾊﾞﾑでｵﾝﾀﾞｳﾝしたので下端が切り捨てられていた

            ' The folder is the current album's temp data folder joined with ClipFolder. It is
            ' built once before the loop and reused for every file path.
            ClipPicFolder = cPublicVar.m_AlbumTempDataFolderPath & ClipFolder

            For i = 0 To j

                ClipPicinfo = MamezuClipPicObject(i)
                If Not ClipPicinfo Is Nothing Then FileName = ClipPicinfo.FileName
                filespec = ClipPicFolder + FileName


                ' The path is built and tested, but no action follows. Every image file therefore
                ' stays on disk after this routine returns, and only the object references are
                ' released.
                If File.Exists(filespec) = True Then
                    '同じ画像データを複数の枠で使っている可能性があるので
                    'ここでは消さない。
                End If


                ClipPicinfo = Nothing

                MamezuClipPicObject(i) = Nothing
            Next i
        End If

        ' Dropping the arrays after their slots means later code finds Nothing rather than an
        ' array of empty slots, the same end state the paste routine leaves for the kinds it
        ' handles.
        MamezuYokoTextBoxObject = Nothing
        MamezuTateTextBoxObject = Nothing
        MamezuArrowObject = Nothing
        MamezuEllipseObject = Nothing
        MamezuRectObject = Nothing
        MamezuLineObject = Nothing
        MamezuBracketsObject = Nothing
        MamezuCurlyBraceObject = Nothing
        MamezuLeftBracketObject = Nothing
        MamezuClipPicObject = Nothing
        MamezuLineBalloonObject = Nothing
        MamezuPolygonObject = Nothing            'ポリゴンオブジェクトクラス
        MamezuPoleObject = Nothing            '折れ線オブジェクトクラス
        MamezuGroupObject = Nothing            'グループオブジェクトクラス
        MamezuMeasureObject = Nothing            '計測オブジェクトクラス
        MamezuLeadObject = Nothing            'リードオブジェクトクラス
        MamezuAddLineObject = Nothing
    End Sub


End Module
End Namespace

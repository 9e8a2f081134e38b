' Copies every drawing object stored for paste slot k into the page collections of
' cAlbumObjectDraw, ready for a partial paste. The same steps run for sixteen object kinds in
' turn. First GetUbound gives the slot's upper bound, and UB + 1 is written as that page's count
' in the matching cAlbumObjectArray array. Then each non-Nothing entry is copied into a new
' instance and added to the collection under a page-and-slot key. Clip pictures also get a new
' file name and have their file copied into the album work folder. The album is marked dirty at
' the end.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module cAlbumPageEdit


    '''''''''''''''''''''''''概要説明'''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''
    ''　アルバムシートの部分コピー・貼付関数を記述する
    ''　部分貼付におけるオブジェクトのコピー
    ''
    ''Function名 SubMamezuCopyPasteObject()
    ''
    ''機能　開始番号を指定して各ｵﾌﾞｼﾞｪｸｯﾄコピーする(貼付前準備)　注、クラスの内容コピー関数
    ''
    ''引数　整数型 PicStartNum
    ''
    ''備考　内部処理の都合の値
    ''    元SubPicxTextBoxObjectは、この値より１小さい数が始まりの数
    ''           SubPicxTextBoxObject(k)には部分貼付する豆図の情報が格納される
    ''
    ''履歴　2007/12/25　created
    ''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Sub SubMamezuCopyPasteObject(ByVal PicStartNum As Integer, ByVal k As Integer)
        ''---  部分貼付におけるオブジェクトのコピー
        Dim TPicStartNum As Integer
        ' Upper bound of the current kind's entries in slot k; the count written per page is UB +
        ' 1.
        Dim UB As Integer
        Dim i As Integer
        ' Declared as Object so one pair of variables serves every class, with late binding
        ' (Option Strict Off) resolving members such as FileName and m_cBKBoard at run time.
        Dim C5 As Object
        Dim C5To As Object
        Dim tFN As String
        ' Number that goes into the new clip picture file name.
        Dim MaxCPN As Integer
        ' Source file name of the clip picture being copied, read before the target is renamed.
        Dim tmp As String = ""

        ' Page index for the paste; for example PicStartNum 3 and k 2 give page 5, and that page
        ' indexes the count arrays and the keys below.
        TPicStartNum = PicStartNum + k

        ''-----  横書文字  -----
        ''    XXArray (1, Page)の数だけｵｰﾊﾞｰ　　2010/02/16  追加
        UB = cDrawPicture.GetUbound(SubPicYokoTextBoxObject(k), 0)
        ' The count covers every slot up to UB, including Nothing entries; for example UB 4 stores
        ' 5 even if two entries are Nothing.
        cAlbumObjectArray.YokoTextBoxArray(1, TPicStartNum) = UB + 1   '0からスタート2010/02/16
        ' When UB is below 0 this loop runs zero times, and the count written above is UB + 1.
        For i = 0 To UB
            C5 = SubPicYokoTextBoxObject(k)(i)
            ' Nothing entries are skipped, but i still advances, so the keys of later objects keep
            ' their slot position.
            If C5 Is Nothing Then
            Else
                ''--- オブジェクトをコピーしてから貼付
                C5To = New cTextBox
                cAlbumObjectArray.cTextBoxCopy(C5, C5To)           ''---   オブジェクトのコピー
                'Cに貼付
                cAlbumObjectDraw.m_colYokoTextBox(1).Add(CStr((TPicStartNum - 1) * 1000 + i + 1), C5To)
                C5 = Nothing
                C5To = Nothing
            End If
        Next i

        ''-----  ふきだし  -----

        UB = cDrawPicture.GetUbound(SubPicLineBalloonObject(k), 0)
        ' Balloons follow the same count, skip and key steps as horizontal text.
        cAlbumObjectArray.LineBalloonArray(1, TPicStartNum) = UB + 1   '0からスタート2010/02/16
        For i = 0 To UB
            C5 = SubPicLineBalloonObject(k)(i)
            If C5 Is Nothing Then
            Else
                ''--- オブジェクトをコピーしてから貼付
                C5To = New cLineBalloon
                ' Balloons use their own copy routine and class, cLineBalloon.
                cAlbumObjectArray.cLineBalloonCopy(C5, C5To)           ''---   オブジェクトのコピー
                'Cに貼付
                cAlbumObjectDraw.m_colLineBalloon(1).Add(CStr((TPicStartNum - 1) * 1000 + i + 1), C5To)
                C5 = Nothing
                C5To = Nothing
            End If
        Next i


        ''-----  縦書文字  -----
        ''  XXArray(1, Page)の数だけｵｰﾊﾞｰ　2010/02/16  追加
        UB = cDrawPicture.GetUbound(SubPicTateTextBoxObject(k), 0)
        ' Vertical text reuses cTextBox and cTextBoxCopy like horizontal text, but its count and
        ' collection are separate.
        cAlbumObjectArray.TateTextBoxArray(1, TPicStartNum) = UB + 1   '0からスタート2010/02/16
        For i = 0 To UB
            C5 = SubPicTateTextBoxObject(k)(i)
            If C5 Is Nothing Then
            Else
                ''--- オブジェクトをコピーしてから貼付
                C5To = New cTextBox
                cAlbumObjectArray.cTextBoxCopy(C5, C5To)           ''---   オブジェクトのコピー
                'Cに貼付
                cAlbumObjectDraw.m_colTateTextBox(1).Add(CStr((TPicStartNum - 1) * 1000 + i + 1), C5To)
                C5 = Nothing
                C5To = Nothing
            End If
        Next i


        ''-----  矢印　ArrowArray()を使用  -----
        UB = cDrawPicture.GetUbound(SubPicArrowObject(k), 0)
        ' Arrows are held as cLine and copied with cLineCopy, the same as straight lines, but go
        ' into m_colArrow with their own count.
        cAlbumObjectArray.ArrowArray(1, TPicStartNum) = UB + 1   '0からスタート2010/02/16
        For i = 0 To UB
            C5 = SubPicArrowObject(k)(i)
            If C5 Is Nothing Then
            Else
                ''--- オブジェクトをコピーしてから貼付
                C5To = New cLine
                'cLineクラスのコピー
                cAlbumObjectArray.cLineCopy(C5, C5To)
                'Cに貼付
                cAlbumObjectDraw.m_colArrow(1).Add(CStr((TPicStartNum - 1) * 1000 + i + 1), C5To)
                C5 = Nothing
                C5To = Nothing
            End If
        Next i


        ''-----  楕円　EllipseArray()を使用  -----
        UB = cDrawPicture.GetUbound(SubPicEllipseObject(k), 0)
        ' Ellipses follow the same steps with cEllipse.
        cAlbumObjectArray.EllipseArray(1, TPicStartNum) = UB + 1   '0からスタート2010/02/16
        For i = 0 To UB
            C5 = SubPicEllipseObject(k)(i)
            If C5 Is Nothing Then
            Else
                ''--- オブジェクトをコピーしてから貼付
                C5To = New cEllipse
                'cEllipseクラスのコピー
                cAlbumObjectArray.cEllipseCopy(C5, C5To)
                'Cに貼付
                cAlbumObjectDraw.m_colEllipse(1).Add(CStr((TPicStartNum - 1) * 1000 + i + 1), C5To)
                C5 = Nothing
                C5To = Nothing
            End If
        Next i


        ''-----  四角  -----
        UB = cDrawPicture.GetUbound(SubPicRectObject(k), 0)
        ' Rectangles follow the same steps with cRect.
        cAlbumObjectArray.RectArray(1, TPicStartNum) = UB + 1   '0からスタート2010/02/16
        For i = 0 To UB
            C5 = SubPicRectObject(k)(i)
            If C5 Is Nothing Then
            Else
                ''--- オブジェクトをコピーしてから貼付
                C5To = New cRect
                'cRectクラスのコピー
                cAlbumObjectArray.cRectCopy(C5, C5To)
                ' Same key scheme as the other kinds, in the rectangle collection.
                cAlbumObjectDraw.m_colRect(1).Add(CStr((TPicStartNum - 1) * 1000 + i + 1), C5To)
                C5 = Nothing
                C5To = Nothing
            End If
        Next i


        ''-----  直線　LineArray()を使用  -----
        UB = cDrawPicture.GetUbound(SubPicLineObject(k), 0)
        ' Straight lines use cLine, as arrows do, but are stored in m_colLine.
        cAlbumObjectArray.LineArray(1, TPicStartNum) = UB + 1   '0からスタート2010/02/16
        For i = 0 To UB
            C5 = SubPicLineObject(k)(i)
            If C5 Is Nothing Then
            Else
                ''--- オブジェクトをコピーしてから貼付
                C5To = New cLine
                'cLineクラスのコピー
                cAlbumObjectArray.cLineCopy(C5, C5To)
                'Cに貼付
                cAlbumObjectDraw.m_colLine(1).Add(CStr((TPicStartNum - 1) * 1000 + i + 1), C5To)
                C5 = Nothing
                C5To = Nothing
            End If
        Next i


        ''-----  カッコ　BracketsArray()を使用  -----
        ''CRect利用ではあるが、CBracketsでは色とかのCBracketsとしてのプロパティを保持できなくなる
        ''CRectにCBracketsの情報を保持させるかたちで進める
        UB = cDrawPicture.GetUbound(SubPicBracketsObject(k), 0)
        ' Brackets are copied as cRect objects and keep their bracket data inside cRect, as the
        ' note above says.
        cAlbumObjectArray.BracketsArray(1, TPicStartNum) = UB + 1   '0からスタート2010/02/16
        For i = 0 To UB
            C5 = SubPicBracketsObject(k)(i)
            If C5 Is Nothing Then
            Else
                ''--- オブジェクトをコピーしてから貼付
                C5To = New cRect
                'cRectクラスのコピー
                cAlbumObjectArray.cRectCopy(C5, C5To)
                'Cに貼付
                cAlbumObjectDraw.m_colBrackets(1).Add(CStr((TPicStartNum - 1) * 1000 + i + 1), C5To)
                C5 = Nothing
                C5To = Nothing
            End If
        Next i

        ''-----  中カッコ　CurlyBraceArray()を使用  -----
        ''CRect利用ではあるが、CBracketsでは色とかのCBracketsとしてのプロパティを保持できなくなる
        ''CRectにCBracketsの情報を保持させるかたちで進める
        '' 2007/07/06 CBrace Objectを追加
        UB = cDrawPicture.GetUbound(SubPicCurlyBraceObject(k), 0)
        ' Curly braces are also copied as cRect, into their own collection and count.
        cAlbumObjectArray.CurlyBraceArray(1, TPicStartNum) = UB + 1   '0からスタート2010/02/16
        For i = 0 To UB
            C5 = SubPicCurlyBraceObject(k)(i)
            If C5 Is Nothing Then
            Else
                ''--- オブジェクトをコピーしてから貼付
                C5To = New cRect
                'cRectクラスのコピー
                cAlbumObjectArray.cRectCopy(C5, C5To)
                'Cに貼付
                cAlbumObjectDraw.m_colCurlyBrace(1).Add(CStr((TPicStartNum - 1) * 1000 + i + 1), C5To)
                C5 = Nothing
                C5To = Nothing
            End If
        Next i

        ''-----  左カッコ  LeftBracketArray()を使用  -----
        UB = cDrawPicture.GetUbound(SubPicLeftBracketObject(k), 0)
        ' Left brackets are likewise copied as cRect, into m_colLeftBracket.
        cAlbumObjectArray.LeftBracketArray(1, TPicStartNum) = UB + 1   '0からスタート2010/02/16
        For i = 0 To UB
            C5 = SubPicLeftBracketObject(k)(i)
            If C5 Is Nothing Then
            Else
                ''--- オブジェクトをコピーしてから貼付
                C5To = New cRect
                'cRectクラスのコピー
                cAlbumObjectArray.cRectCopy(C5, C5To)
                'Cに貼付
                cAlbumObjectDraw.m_colLeftBracket(1).Add(CStr((TPicStartNum - 1) * 1000 + i + 1), C5To)
                C5 = Nothing
                C5To = Nothing
            End If
        Next i


        ''-----  多角形 PolygonArray()を使用------
        UB = cDrawPicture.GetUbound(SubPicPolygonObject(k), 0)
        ' Polygons follow the same steps with cPolygon and cPolygonCopy.
        cAlbumObjectArray.PolygonArray(1, TPicStartNum) = UB + 1   '0からスタート2010/02/16
        For i = 0 To UB
            C5 = SubPicPolygonObject(k)(i)
            If C5 Is Nothing Then
            Else
                C5To = New cPolygon
                'cPolygonクラスのコピー
                cAlbumObjectArray.cPolygonCopy(C5, C5To)
                cAlbumObjectDraw.m_colPolygon(1).Add(CStr((TPicStartNum - 1) * 1000 + i + 1), C5To)
                C5 = Nothing
                C5To = Nothing
            End If
        Next i


        ''-----  ポール  ------

        UB = cDrawPicture.GetUbound(SubPicPoleObject(k), 0)
        ' Poles follow the same steps with cPole.
        cAlbumObjectArray.PoleArray(1, TPicStartNum) = UB + 1   '0からスタート2010/02/16
        For i = 0 To UB
            C5 = SubPicPoleObject(k)(i)
            If C5 Is Nothing Then
            Else
                C5To = New cPole
                'cPoleクラスのコピー
                cAlbumObjectArray.cPoleCopy(C5, C5To)
                cAlbumObjectDraw.m_colPole(1).Add(CStr((TPicStartNum - 1) * 1000 + i + 1), C5To)
                C5 = Nothing
                C5To = Nothing
            End If
        Next i

        ''-----  グループ化  ------

        UB = cDrawPicture.GetUbound(SubPicGroupObject(k), 0)
        ' Groups follow the same steps with cGroup and cGroupCopy.
        cAlbumObjectArray.GroupArray(1, TPicStartNum) = UB + 1   '0からスタート2010/02/16
        For i = 0 To UB
            C5 = SubPicGroupObject(k)(i)
            If C5 Is Nothing Then
            Else
                C5To = New cGroup
                'cGroupクラスのコピー
                cAlbumObjectArray.cGroupCopy(C5, C5To)
                cAlbumObjectDraw.m_colGroup(1).Add(CStr((TPicStartNum - 1) * 1000 + i + 1), C5To)
                C5 = Nothing
                C5To = Nothing
            End If
        Next i

        ''-----  計測オブジェクト  ------

        UB = cDrawPicture.GetUbound(SubPicMeasureObject(k), 0)
        ' Measure objects follow the same steps with cMeasure.
        cAlbumObjectArray.MeasureArray(1, TPicStartNum) = UB + 1   '0からスタート2010/02/16
        For i = 0 To UB
            C5 = SubPicMeasureObject(k)(i)
            If C5 Is Nothing Then
            Else
                C5To = New cMeasure
                'cMeasureクラスのコピー
                cAlbumObjectArray.cMeasureCopy(C5, C5To)
                cAlbumObjectDraw.m_colMeasure(1).Add(CStr((TPicStartNum - 1) * 1000 + i + 1), C5To)
                C5 = Nothing
                C5To = Nothing
            End If
        Next i

        ''-----  リードオブジェクト  ------

        UB = cDrawPicture.GetUbound(SubPicLeadObject(k), 0)
        ' Lead objects follow the same steps with cLead.
        cAlbumObjectArray.LeadArray(1, TPicStartNum) = UB + 1   '0からスタート2010/02/16
        For i = 0 To UB
            C5 = SubPicLeadObject(k)(i)
            If C5 Is Nothing Then
            Else
                C5To = New cLead
                'cLeadクラスのコピー
                cAlbumObjectArray.cLeadCopy(C5, C5To)
                cAlbumObjectDraw.m_colLead(1).Add(CStr((TPicStartNum - 1) * 1000 + i + 1), C5To)
                C5 = Nothing
                C5To = Nothing
            End If
        Next i

        ''-----  コピーした Clipboard Object  ------
        UB = cDrawPicture.GetUbound(SubPicClipPicObject(k), 0)
        ' Clip pictures do the same count and copy, and also get a new file of their own.
        cAlbumObjectArray.ClipPicArray(1, TPicStartNum) = UB + 1   '0からスタート2010/02/16
        For i = 0 To UB
            C5 = SubPicClipPicObject(k)(i)
            ' Same skip as the other kinds, written with Continue For; i still advances, so keys
            ' keep the slot position.
            If C5 Is Nothing Then Continue For
            C5To = New cClipPic
            ' The target's background board is created before cClipPicCopy runs, and only when the
            ' source has one; otherwise it stays Nothing.
            If C5.m_cBKBoard Is Nothing = False Then
                ''--- Background Boardが登録されていない場合は、m_cBKBoardはNothingのまま
                C5To.m_cBKboard = New cBKBoard
            End If
            'cClipPicクラスのコピー
            cAlbumObjectArray.cClipPicCopy(C5, C5To)
            cAlbumObjectDraw.m_colClipPic(1).Add(CStr((TPicStartNum - 1) * 1000 + i + 1), C5To)
            ' The source name is read from C5 because C5To.FileName is replaced below and the file
            ' copy needs the original.
            tmp = C5.FileName
            ' The entry number from GetClipPicEntryNum is used; when it is 0, GetMaxClipPicNum is
            ' used instead.
            MaxCPN = cAlbumObjectArray.GetClipPicEntryNum
            If MaxCPN = 0 Then
                'Clip Pic file が登録されていない場合
                MaxCPN = cAlbumObjectArray.GetMaxClipPicNum
            End If
            ' Bitmap pictures get a .jpg name and all other types .emf; for example MaxCPN 12
            ' gives "c00012.jpg". The "00000" format pads to five digits, and numbers above 99999
            ' keep all their digits.
            If C5.PicType = mClipBoard.EnumPicType.MM_Bitmap Then
                tFN = "c" & MaxCPN.ToString("00000") & ".jpg"
            Else
                tFN = "c" & MaxCPN.ToString("00000") & ".emf"
            End If
            ' Only the pasted copy gets the new name; the source object keeps its own FileName.
            C5To.FileName = tFN              'クリップボードファイル設定
            ' The file is copied from the source name to tFN inside the album work folder path,
            ' and MM_Copy is passed rather than cut.
            CopyClipPicFileToAlbumTempFolder(emAlbumTempDataFolderPath & AlbumWorkFolder, tmp, tFN, EnumCopyOrCut.MM_Copy)

            C5 = Nothing
            C5To = Nothing

        Next i

        ' Runs once, after every kind has been pasted into the page collections.
        cAlbum1.SetAlbumDirty()

    End Sub


End Module
End Namespace

' Takes a copy of everything attached to one album picture and stores it in slot k of module-level
' holding arrays, for use by the delete and paste steps. SubAlbumCopyPicInfo works out the picture
' number j = PicStartNum + k and then handles each kind of drawn object in turn. For each kind it
' reads the picture's count from a cAlbumObjectArray table and looks up each item in the matching
' cAlbumObjectDraw collection by a numeric string key. It stores a new object of the matching
' class, filled by the cAlbumObjectArray copy routine. It then copies the picture's per-index
' values from cPublicVar, cAlbumMamezuArray and cPicSizeRate into the em arrays, copies the image
' files it uses into the work folder, and marks the album dirty. The outer Pic...Object arrays and
' all em arrays must already have an index k, because only their inner arrays are reallocated
' here.
Option Explicit On

Imports System.Math
Imports FreePhotomasterPro.NET.cArrayValidation
Imports FreePhotomasterPro.NET.cDrawText

Namespace FreePhotomasterPro.NET
Partial Module cAlbumPageEdit

    '配列宣言

    'コピー用テキストボックス配列
    '        0       1
    '1   テキストボックス

    '0
    '1   ページ内での画像の場所のシンボル

    '0
    '1   アイテムの内容


    '**********************************************************
    '関数名 : SubAlbumCopyPicInfo
    '機能   : 写真の削除、貼り付け処理前に
    '         写真の付帯情報を取得
    '引数   : PicStartNum - 開始写真番号
    '         k - 開始写真番号からのオフセット
    'その他 : 
    '日付   : 08/10/25
    '更新   : 
    '**********************************************************
    Private Sub SubAlbumCopyPicInfo(ByVal PicStartNum As Integer, ByVal k As Integer)
        ' wObj and wpic are declared As Object, so member access such as wObj.m_cBKBoard is
        ' resolved at run time against whatever object the collection returned.
        Dim wObj As Object
        Dim i As Integer
        Dim icntMax As Integer
        Dim wpic As Object
        Dim j As Integer


        ' j indexes the album-wide tables while k indexes the holding arrays; for example
        ' PicStartNum 5 and k 2 read picture 7 and write slot 2.
        j = PicStartNum + k

        'テキストボックス
        icntMax = cAlbumObjectArray.YokoTextBoxArray(0, j)
        ' ReDim without Preserve gives slot k a new array of icntMax empty entries, so a count of
        ' 3 gives indices 0 to 2; with a count of 0 no array is allocated and the loop below does
        ' not run.
        If icntMax > 0 Then
            ReDim PicYokoTextBoxObject(k)(icntMax - 1)
        End If
        For i = 0 To icntMax - 1
            ' Items of picture j are keyed by the string of (j - 1) * 1000 + i + 1, so the second
            ' item (i = 1) of picture 3 is "2002" and the first item of picture 1 is "1"; every
            ' object kind in this routine uses this same key scheme.
            wObj = cAlbumObjectDraw.m_colYokoTextBox(0)(CStr((j - 1) * 1000 + i + 1))
            ' When the lookup yields Nothing, entry i of the new array stays Nothing, so readers
            ' of the holding arrays have to allow empty entries inside the counted range.
            If wObj Is Nothing Then
                '20110927 ここまで
            Else
                ' The stored entry is a newly created cTextBox filled by cTextBoxCopy, not the
                ' object held in the drawing collection.
                wpic = New cTextBox
                '20110927 ここまで
                cAlbumObjectArray.cTextBoxCopy(wObj, wpic)
                PicYokoTextBoxObject(k)(i) = wpic
                '写真のコピー
                wObj = Nothing
                ' Clearing the locals only drops these references; the new object stays reachable
                ' through PicYokoTextBoxObject(k)(i).
                wpic = Nothing
            End If
        Next i

        '20110531 Officeスタイルの吹き出し対応
        '吹き出し
        icntMax = cAlbumObjectArray.LineBalloonArray(0, j)
        If icntMax > 0 Then
            ReDim PicLineBalloonObject(k)(icntMax - 1)
        End If
        For i = 0 To icntMax - 1
            ' Line balloons follow the same count, key and copy pattern, using cLineBalloon and
            ' cLineBalloonCopy.
            wObj = cAlbumObjectDraw.m_colLineBalloon(0)(CStr((j - 1) * 1000 + i + 1))
            If wObj Is Nothing Then
                '20110927 ここまで
            Else
                wpic = New cLineBalloon
                '20110927 ここまで
                cAlbumObjectArray.cLineBalloonCopy(wObj, wpic)
                PicLineBalloonObject(k)(i) = wpic
                '写真のコピー
                wObj = Nothing
                wpic = Nothing
            End If
        Next i
        '20110531 ここまで

        '20070311 テキストボックス位置改善
        'テキストボックス
        icntMax = cAlbumObjectArray.TateTextBoxArray(0, j)
        If icntMax > 0 Then
            ' Tate text boxes reuse cTextBox and cTextBoxCopy and differ from the Yoko ones only
            ' in their count table, collection and holding array.
            ReDim PicTateTextBoxObject(k)(icntMax - 1)
        End If
        For i = 0 To icntMax - 1
            wObj = cAlbumObjectDraw.m_colTateTextBox(0)(CStr((j - 1) * 1000 + i + 1))
            If wObj Is Nothing Then

            Else
                wpic = New cTextBox
                '写真のコピー
                cAlbumObjectArray.cTextBoxCopy(wObj, wpic)
                PicTateTextBoxObject(k)(i) = wpic
                wObj = Nothing
                wpic = Nothing
            End If
        Next i
        '20070311 ここまで

        '矢印
        icntMax = cAlbumObjectArray.ArrowArray(0, j)
        If icntMax > 0 Then
            ReDim PicArrowObject(k)(icntMax - 1)
        End If
        For i = 0 To icntMax - 1
            wObj = cAlbumObjectDraw.m_colArrow(0)(CStr((j - 1) * 1000 + i + 1))
            If wObj Is Nothing Then
                '20110927 ここまで
            Else
                ' Arrows are held as cLine objects copied by cLineCopy, which is the same class
                ' and routine used for plain lines and added lines further down.
                wpic = New cLine
                '20110927 ここまで
                cAlbumObjectArray.cLineCopy(wObj, wpic)
                PicArrowObject(k)(i) = wpic
                wObj = Nothing
                wpic = Nothing
            End If
        Next i

        '楕円
        icntMax = cAlbumObjectArray.EllipseArray(0, j)
        If icntMax > 0 Then
            ReDim PicEllipseObject(k)(icntMax - 1)
        End If
        For i = 0 To icntMax - 1
            wObj = cAlbumObjectDraw.m_colEllipse(0)(CStr((j - 1) * 1000 + i + 1))
            If wObj Is Nothing Then
                '20110927 ここまで
            Else
                wpic = New cEllipse
                '20110927 ここまで
                cAlbumObjectArray.cEllipseCopy(wObj, wpic)
                PicEllipseObject(k)(i) = wpic
                wObj = Nothing
                wpic = Nothing
            End If
        Next i

        '矩形
        icntMax = cAlbumObjectArray.RectArray(0, j)
        If icntMax > 0 Then
            ReDim PicRectObject(k)(icntMax - 1)
        End If
        For i = 0 To icntMax - 1
            wObj = cAlbumObjectDraw.m_colRect(0)(CStr((j - 1) * 1000 + i + 1))
            If wObj Is Nothing Then
                '20110927 ここまで
            Else
                wpic = New cRect
                '20110927 ここまで
                cAlbumObjectArray.cRectCopy(wObj, wpic)
                PicRectObject(k)(i) = wpic
                wObj = Nothing
                wpic = Nothing
            End If
        Next i

        '直線
        icntMax = cAlbumObjectArray.LineArray(0, j)
        If icntMax > 0 Then
            ReDim PicLineObject(k)(icntMax - 1)
        End If
        For i = 0 To icntMax - 1

            wObj = cAlbumObjectDraw.m_colLine(0)(CStr((j - 1) * 1000 + i + 1))

            '005 ここから 20050930
            '直線の計算
            If wObj Is Nothing Then
                '20110927 ここまで
            Else
                wpic = New cLine
                cAlbumObjectArray.cLineCopy(wObj, wpic)
                PicLineObject(k)(i) = wpic
                '005 ここまで20050930
                wObj = Nothing
                wpic = Nothing
            End If
        Next i

        '括弧
        icntMax = cAlbumObjectArray.BracketsArray(0, j)
        If icntMax > 0 Then
            ReDim PicBracketsObject(k)(icntMax - 1)
        End If
        For i = 0 To icntMax - 1
            wObj = cAlbumObjectDraw.m_colBrackets(0)(CStr((j - 1) * 1000 + i + 1))
            If wObj Is Nothing Then
            Else
                ' Brackets, curly braces and left brackets are all held as cRect objects copied by
                ' cRectCopy, the same as plain rectangles.
                wpic = New cRect
                cAlbumObjectArray.cRectCopy(wObj, wpic)
                PicBracketsObject(k)(i) = wpic
                wObj = Nothing
                wpic = Nothing
            End If
        Next i

        '中括弧
        icntMax = cAlbumObjectArray.CurlyBraceArray(0, j)
        If icntMax > 0 Then
            ReDim PicCurlyBraceObject(k)(icntMax - 1)
        End If
        For i = 0 To icntMax - 1
            wObj = cAlbumObjectDraw.m_colCurlyBrace(0)(CStr((j - 1) * 1000 + i + 1))
            If wObj Is Nothing Then
                '20110927 ここまで
            Else
                wpic = New cRect
                '20110927 ここまで
                cAlbumObjectArray.cRectCopy(wObj, wpic)
                PicCurlyBraceObject(k)(i) = wpic
                wObj = Nothing
                wpic = Nothing
            End If
        Next i

        '左角括弧
        icntMax = cAlbumObjectArray.LeftBracketArray(0, j)
        If icntMax > 0 Then
            ReDim PicLeftBracketObject(k)(icntMax - 1)
        End If
        For i = 0 To icntMax - 1
            wObj = cAlbumObjectDraw.m_colLeftBracket(0)(CStr((j - 1) * 1000 + i + 1))
            If wObj Is Nothing Then
                '20110927 ここまで
            Else
                wpic = New cRect
                '20110927 ここまで
                cAlbumObjectArray.cRectCopy(wObj, wpic)
                PicLeftBracketObject(k)(i) = wpic
                wObj = Nothing
                wpic = Nothing
            End If
        Next i


        'クリップ
        icntMax = cAlbumObjectArray.ClipPicArray(0, j)
        If icntMax > 0 Then
            ReDim PicClipPicObject(k)(icntMax - 1)
        End If
        For i = 0 To icntMax - 1
            wObj = cAlbumObjectDraw.m_colClipPic(0)(CStr((j - 1) * 1000 + i + 1))
            If wObj Is Nothing Then
                '20110927 ここまで
            Else
                wpic = New cClipPic
                '20110927 ここまで
                If wObj.m_cBKBoard Is Nothing Then
                Else
                    ' A new cBKBoard is attached to the copy only when the source clip picture has
                    ' a background board, and this happens before cClipPicCopy runs.
                    wpic.m_cBKboard = New cBKBoard
                End If
                cAlbumObjectArray.cClipPicCopy(wObj, wpic)
                ' After the object is stored, the image file named by the copy's FileName is
                ' copied to the work folder, once for each clip picture found.
                PicClipPicObject(k)(i) = wpic
                '画像ファイルをワークフォルダへコピー
                CopyClipPicFileToWorkFolder(wpic.FileName)
                wObj = Nothing
                wpic = Nothing
            End If
        Next i

        '多角形
        icntMax = cAlbumObjectArray.PolygonArray(0, j)
        If icntMax > 0 Then
            ReDim PicPolygonObject(k)(icntMax - 1)
        End If
        For i = 0 To icntMax - 1
            wObj = cAlbumObjectDraw.m_colPolygon(0)(CStr((j - 1) * 1000 + i + 1))
            If wObj Is Nothing Then
                '20110927 ここまで
            Else
                ' Polygons, poles, groups, measures and leads each have a class of their own and a
                ' matching copy routine in cAlbumObjectArray, but otherwise follow the same loop.
                wpic = New cPolygon
                '20110927 ここまで
                cAlbumObjectArray.cPolygonCopy(wObj, wpic)
                PicPolygonObject(k)(i) = wpic
                wObj = Nothing
                wpic = Nothing
            End If
        Next i

        '極
        icntMax = cAlbumObjectArray.PoleArray(0, j)
        If icntMax > 0 Then
            ReDim PicPoleObject(k)(icntMax - 1)
        End If
        For i = 0 To icntMax - 1
            wObj = cAlbumObjectDraw.m_colPole(0)(CStr((j - 1) * 1000 + i + 1))
            If wObj Is Nothing Then
                '20110927 ここまで
            Else
                wpic = New cPole
                '20110927 ここまで
                cAlbumObjectArray.cPoleCopy(wObj, wpic)
                PicPoleObject(k)(i) = wpic
                wObj = Nothing
                wpic = Nothing
            End If
        Next i

        'グループ
        icntMax = cAlbumObjectArray.GroupArray(0, j)
        If icntMax > 0 Then
            ReDim PicGroupObject(k)(icntMax - 1)
        End If
        For i = 0 To icntMax - 1
            wObj = cAlbumObjectDraw.m_colGroup(0)(CStr((j - 1) * 1000 + i + 1))
            If wObj Is Nothing Then
                '20110927 ここまで
            Else
                wpic = New cGroup
                '20110927 ここまで
                cAlbumObjectArray.cGroupCopy(wObj, wpic)
                PicGroupObject(k)(i) = wpic
                wObj = Nothing
                wpic = Nothing
            End If
        Next i

        '20070104 寸法対応
        icntMax = cAlbumObjectArray.MeasureArray(0, j)
        If icntMax > 0 Then
            ReDim PicMeasureObject(k)(icntMax - 1)
        End If
        For i = 0 To icntMax - 1
            wObj = cAlbumObjectDraw.m_colMeasure(0)(CStr((j - 1) * 1000 + i + 1))
            If wObj Is Nothing Then
                '20110927 ここまで
            Else
                wpic = New cMeasure
                '20110927 ここまで
                cAlbumObjectArray.cMeasureCopy(wObj, wpic)
                PicMeasureObject(k)(i) = wpic
                wObj = Nothing
                wpic = Nothing
            End If
        Next i
        '20070104 ここまで

        ' リード
        icntMax = cAlbumObjectArray.LeadArray(0, j)
        If icntMax > 0 Then
            ReDim PicLeadObject(k)(icntMax - 1)
        End If
        For i = 0 To icntMax - 1
            wObj = cAlbumObjectDraw.m_colLead(0)(CStr((j - 1) * 1000 + i + 1))
            If wObj Is Nothing Then
                '20110927 ここまで
            Else
                wpic = New cLead
                '20110927 ここまで
                cAlbumObjectArray.cLeadCopy(wObj, wpic)
                PicLeadObject(k)(i) = wpic
                wObj = Nothing
                wpic = Nothing
            End If
        Next i

        '追加線
        icntMax = cAlbumObjectArray.AddLineArray(0, j)
        If icntMax > 0 Then
            ReDim PicAddLineObject(k)(icntMax - 1)
        End If
        For i = 0 To icntMax - 1
            wObj = cAlbumObjectDraw.m_colAddLine(0)(CStr((j - 1) * 1000 + i + 1))
            If wObj Is Nothing Then
                '20110927 ここまで
            Else
                ' Added lines are the last object kind, so after this loop every object table for
                ' picture j has been read.
                wpic = New cLine
                '20110927 ここまで
                cAlbumObjectArray.cLineCopy(wObj, wpic)
                PicAddLineObject(k)(i) = wpic
                wObj = Nothing
                wpic = Nothing
            End If
        Next i

        '写真の配置に関する情報
        emPicArray(k) = cPublicVar.PicArray(j)


        '付帯情報の収集

        emTitleArray(k) = cPublicVar.TitleArray(j)
        ' Like the file name just above, titles, comments and their RTF forms move from index j of
        ' the cPublicVar arrays to slot k, so slot k of every em array describes the same picture.
        emCommentArray(k) = cPublicVar.CommentArray(j)
        emRTFTitleArray(k) = cPublicVar.RTFTitleArray(j)
        emRTFCommentArray(k) = cPublicVar.RTFCommentArray(j)

        '06 ここから 20060711
        '付帯画像ＰＩＣファイル名を格納
        emMamezuPicArray(k) = cAlbumMamezuArray.MamezuPicArray(j)
        '付帯画像表示情報を格納
        emMamezuShowArray(k) = cAlbumMamezuArray.MamezuShowArray(j)
        '付帯画像サイズを格納
        emMamezuSizeArray(k) = cAlbumMamezuArray.MamezuSizeArray(j)

        '07 ここから 20070216
        emPicSizeRates(k) = cPicSizeRate.m_PicSizeRates(j)
        ' Both alignment values and the size rate are read from cPicSizeRate at the same index j.
        emPicAlignH(k) = cPicSizeRate.m_PicAlignH(j)
        emPicAlignV(k) = cPicSizeRate.m_PicAlignV(j)
        '07 ここまで 20070216

        '20070311 文字列入り楕円対応
        emAlbumPicInfo(k) = cPublicVar.m_AlbumPicInfo(j)
        '20070311 ここまで

        '20060803 ここから
        '画像ファイルをワークフォルダへコピー
        If cPublicVar.PicArray(j) <> String.Empty Then
            ' The album image file is copied only when PicArray(j) holds a non-empty name.
            CopyAlbumPicFileToWorkFolder(cPublicVar.PicArray(j))
        End If

        '画像の取得
        Dim wPageNum As Integer = cPageAttribute.GetPicPageNum(j)

        ' The page number comes from GetPicPageNum(j), so GetFlagComment and GetMamezuShow are
        ' settings of the page that holds the picture, not of the picture itself; the Mamezu file
        ' is copied only when both return True.
        If cPageAttribute.GetFlagComment(wPageNum) = True Then
            '付箋紙を表示しないとき画像取得しない
            If cPageAttribute.GetMamezuShow(wPageNum) = True Then
                ' Only the picture's own MamezuShowArray(j) value decides whether its Mamezu file
                ' is copied; the Mamezu name, show and size values were already stored in the em
                ' arrays above whatever these settings are.
                If j >= 1 _
                    Or j <= cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuShowArray, 0) Then
                    '付帯画像「表示しない」とは、「写真サイズと同サイズ」とは異なる
                    If cAlbumMamezuArray.MamezuShowArray(j) Then
                        '画像ファイルをワークフォルダへコピー
                        CopyMamezuFileToWorkFolder(cAlbumMamezuArray.MamezuPicArray(j))
                    End If
                End If
            End If
        End If
        '20060803 ここまで

        cAlbum1.SetAlbumDirty()
    End Sub
End Module
End Namespace

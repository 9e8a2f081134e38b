' Saves the drawing objects of one album frame onto one photo page, one object kind at a time. For
' each kind it removes the entries stored earlier for this photo, sets the stored count to the
' working count, and adds fresh copies of the working objects. Working objects come from the
' mXxxObject collections of frame Index under keys "1" to the kind's count. Copies go into the
' cAlbumObjectDraw.m_colXxx(Index) hashtables under string keys starting at (PicNum - 1) *
' InitSetting + 1, with per-photo counts in cAlbumObjectArray.XxxArray(Index, PicNum). Removal
' must come first, because it reads the old counts to find the old keys.
Namespace FreePhotomasterPro.NET
Partial Class CommentInfo
    Inherits System.Windows.Forms.Form

#Region "アルバム枠オブジェクトの登録"
    ''' -------------------------------------------------------------------------------
    ''' <summary>
    '''     写真にオブジェクトの登録・解除を行う : Add 2013/10/06 Ver.2.4.8.1 </summary>
    ''' 
    ''' <param name="Index">アルバム枠インデックス</param>
    ''' <param name="PicNum">写真用紙インデックス</param>
    ''' -------------------------------------------------------------------------------
    Private Sub SubRegObjectToAlbum(ByVal Index As Integer, ByVal PicNum As Integer)

        'エラーを無視    'Add 2013/10/04 Ver.2.4.7.9
        On Error Resume Next

        ' Reused for each object kind as the number of entries stored earlier for this photo; it
        ' is read before the counts are replaced further down, so it still holds the old value.
        Dim setobjnum As Integer    'Add 2013/10/06 Ver.2.4.8.1
        Dim i As Integer
        ' n holds the working object read from a draw collection, and m holds either a stored clip
        ' entry or a new copy; both are Object because they take many classes, so members such as
        ' FileName and m_cBKBoard are resolved late-bound.
        Dim n As Object
        Dim m As Object             'Add 2013/10/04 Ver.2.4.7.9
        ' Full path of a stored clip picture file, built from the album temp folder, the clip
        ' subfolder and the entry's file name.
        Dim pic_filepath As String  'Add 2013/10/04 Ver.2.4.7.9

        '空白マスから写真の背景ボードにコピー    'Add 2013/08/22 Ver.2.4.5.5
        mBKBoard.CheckBKBoardMemberAutoShapeObjNum(Index)

        'Add 2013/10/02 Ver.2.4.7.8 -S
        cPicSizeRate.m_PicSizeRates(PicNum) = emPicSizeRate
        ' Records the current size rate and the horizontal and vertical alignment for this photo
        ' page; these arrays are indexed by PicNum alone, not by frame.
        cPicSizeRate.m_PicAlignH(PicNum) = emPicAlignH
        cPicSizeRate.m_PicAlignV(PicNum) = emPicAlignV
        'Add 2013/10/02 Ver.2.4.7.8 -E

        '------------------------------------------------------------------------------------
        'アルバム用配列からドロー用配列へコピー
        'アルバム横文字用テキストボックス配列クリア
        setobjnum = cAlbumObjectArray.YokoTextBoxArray(Index, PicNum)
        ' Old entries for this photo sit at keys base + 1 to base + setobjnum, where base =
        ' (PicNum - 1) * InitSetting. With InitSetting 50, PicNum 3 and a stored count of 2, keys
        ' "101" and "102" are removed. Other photos' entries in the same frame hashtable stay put
        ' as long as no photo's count passes InitSetting.
        For i = 1 To setobjnum
            ' A frame whose hashtable was never created has nothing to remove, so the check skips
            ' Remove on Nothing.
            If Not cAlbumObjectDraw.m_colYokoTextBox(Index) Is Nothing Then
                ' Keys are turned into String here and in every Add below, because Hashtable
                ' treats the Integer 101 and the String "101" as different keys. Hashtable.Remove
                ' of an absent key does nothing, so a count larger than the entries present is
                ' harmless here.
                cAlbumObjectDraw.m_colYokoTextBox(Index).Remove(CType(((PicNum - 1) * InitSetting) + i, String))
            End If
        Next i

        'アルバムラインバルーン枠用配列クリア  'Add 2014/01/14 Ver.2.4.9.6
        setobjnum = cAlbumObjectArray.LineBalloonArray(Index, PicNum)
        ' Line balloons use their own stored count and hashtable but the same base + i key
        ' pattern.
        For i = 1 To setobjnum
            If Not cAlbumObjectDraw.m_colLineBalloon(Index) Is Nothing Then
                cAlbumObjectDraw.m_colLineBalloon(Index).Remove(CType(((PicNum - 1) * InitSetting) + i, String))
            End If
        Next i

        'アルバム縦文字用テキストボックス配列クリア
        setobjnum = cAlbumObjectArray.TateTextBoxArray(Index, PicNum)
        For i = 1 To setobjnum
            If Not cAlbumObjectDraw.m_colTateTextBox(Index) Is Nothing Then
                cAlbumObjectDraw.m_colTateTextBox(Index).Remove(CType(((PicNum - 1) * InitSetting) + i, String))
            End If
        Next i

        '矢印用配列クリア
        setobjnum = cAlbumObjectArray.ArrowArray(Index, PicNum)
        ' Each kind has its own hashtable, so arrows, ellipses, rectangles and lines may all use
        ' the same key numbers for one photo without clashing.
        For i = 1 To setobjnum
            If Not cAlbumObjectDraw.m_colArrow(Index) Is Nothing Then
                cAlbumObjectDraw.m_colArrow(Index).Remove(CType(((PicNum - 1) * InitSetting) + i, String))
            End If
        Next i

        '円用配列クリア
        setobjnum = cAlbumObjectArray.EllipseArray(Index, PicNum)
        For i = 1 To setobjnum
            If Not cAlbumObjectDraw.m_colEllipse(Index) Is Nothing Then
                cAlbumObjectDraw.m_colEllipse(Index).Remove(CType(((PicNum - 1) * InitSetting) + i, String))
            End If
        Next i


        '四角用配列クリア
        setobjnum = cAlbumObjectArray.RectArray(Index, PicNum)
        For i = 1 To setobjnum
            If Not cAlbumObjectDraw.m_colRect(Index) Is Nothing Then
                cAlbumObjectDraw.m_colRect(Index).Remove(CType(((PicNum - 1) * InitSetting) + i, String))
            End If
        Next i


        '直線用配列クリア
        setobjnum = cAlbumObjectArray.LineArray(Index, PicNum)
        For i = 1 To setobjnum
            If Not cAlbumObjectDraw.m_colLine(Index) Is Nothing Then
                cAlbumObjectDraw.m_colLine(Index).Remove(CType(((PicNum - 1) * InitSetting) + i, String))
            End If
        Next i


        'ブラケット枠用配列クリア
        setobjnum = cAlbumObjectArray.BracketsArray(Index, PicNum)
        For i = 1 To setobjnum
            If Not cAlbumObjectDraw.m_colBrackets(Index) Is Nothing Then
                cAlbumObjectDraw.m_colBrackets(Index).Remove(CType(((PicNum - 1) * InitSetting) + i, String))
            End If
        Next i

        'カーリーブレース枠用配列クリア
        setobjnum = cAlbumObjectArray.CurlyBraceArray(Index, PicNum)
        For i = 1 To setobjnum
            If Not cAlbumObjectDraw.m_colCurlyBrace(Index) Is Nothing Then
                cAlbumObjectDraw.m_colCurlyBrace(Index).Remove(CType(((PicNum - 1) * InitSetting) + i, String))
            End If
        Next i

        '左ブラケット枠用配列クリア
        setobjnum = cAlbumObjectArray.LeftBracketArray(Index, PicNum)
        For i = 1 To setobjnum
            If Not cAlbumObjectDraw.m_colLeftBracket(Index) Is Nothing Then
                cAlbumObjectDraw.m_colLeftBracket(Index).Remove(CType(((PicNum - 1) * InitSetting) + i, String))
            End If
        Next i

        'ポリゴン用配列クリア
        setobjnum = cAlbumObjectArray.PolygonArray(Index, PicNum)
        For i = 1 To setobjnum
            If Not cAlbumObjectDraw.m_colPolygon(Index) Is Nothing Then
                cAlbumObjectDraw.m_colPolygon(Index).Remove(CType(((PicNum - 1) * InitSetting) + i, String))
            End If
        Next i

        'ポール用配列クリア
        setobjnum = cAlbumObjectArray.PoleArray(Index, PicNum)
        For i = 1 To setobjnum
            If Not cAlbumObjectDraw.m_colPole(Index) Is Nothing Then
                cAlbumObjectDraw.m_colPole(Index).Remove(CType(((PicNum - 1) * InitSetting) + i, String))
            End If
        Next i

        'グループ用配列クリア
        setobjnum = cAlbumObjectArray.GroupArray(Index, PicNum)
        ' Only the group entries for this photo leave the group hashtable; entries for other
        ' photos in frame Index are not touched.
        For i = 1 To setobjnum
            If Not cAlbumObjectDraw.m_colGroup(Index) Is Nothing Then
                cAlbumObjectDraw.m_colGroup(Index).Remove(CType(((PicNum - 1) * InitSetting) + i, String))
            End If
        Next i

        '角度用配列クリア
        setobjnum = cAlbumObjectArray.MeasureArray(Index, PicNum)
        For i = 1 To setobjnum
            If Not cAlbumObjectDraw.m_colMeasure(Index) Is Nothing Then
                cAlbumObjectDraw.m_colMeasure(Index).Remove(CType(((PicNum - 1) * InitSetting) + i, String))
            End If
        Next i

        'リード用配列クリア
        setobjnum = cAlbumObjectArray.LeadArray(Index, PicNum)
        For i = 1 To setobjnum
            If Not cAlbumObjectDraw.m_colLead(Index) Is Nothing Then
                cAlbumObjectDraw.m_colLead(Index).Remove(CType(((PicNum - 1) * InitSetting) + i, String))
            End If
        Next i

        '定規線用配列クリア
        setobjnum = cAlbumObjectArray.AddLineArray(Index, PicNum)
        For i = 1 To setobjnum
            If Not cAlbumObjectDraw.m_colAddLine(Index) Is Nothing Then
                cAlbumObjectDraw.m_colAddLine(Index).Remove(CType(((PicNum - 1) * InitSetting) + i, String))
            End If
        Next i

        'アルバム画像枠用配列クリア
        setobjnum = cAlbumObjectArray.ClipPicArray(Index, PicNum)
        ' Clip pictures take more than a Remove: each stored entry is fetched first so its file on
        ' disk can be handled before the entry is dropped.
        For i = 1 To setobjnum
            ' Hashtable.Item returns Nothing for an absent key, so a missing entry falls through
            ' the check below with no file work and no Remove.
            m = cAlbumObjectDraw.m_colClipPic(Index).Item(CType(((PicNum - 1) * InitSetting) + i, String))
            If Not m Is Nothing Then
                ' The three parts are joined by plain concatenation, so any path separators must
                ' already be part of m_AlbumTempDataFolderPath or ClipFolder.
                pic_filepath = cPublicVar.m_AlbumTempDataFolderPath & cAlbumObjectDraw.ClipFolder & m.FileName
                If System.IO.File.Exists(pic_filepath) Then
                    ' The file is deleted only when it exists and AlbumClipPicFileExist returns
                    ' False for this file name and PicNum; in every other case the file stays on
                    ' disk.
                    If AlbumClipPicFileExist(m.FileName, PicNum) = False Then
                        My.Computer.FileSystem.DeleteFile(pic_filepath)
                    End If
                End If
                ' The entry leaves the hashtable whether or not its file was deleted.
                cAlbumObjectDraw.m_colClipPic(Index).Remove(CType(((PicNum - 1) * InitSetting) + i, String))
                m = Nothing
            End If
        Next i
        ' SaveFileClipPic and DeleteClipPic run once for the frame. At this point all of this
        ' photo's old clip entries are gone and the new ones have not been added yet.
        SaveFileClipPic(Index)
        DeleteClipPic(Index)

        'ドロー用配列をアルバム用配列へコピー
        cAlbumObjectArray.YokoTextBoxArray(Index, PicNum) = mYokoTextBoxObject.YokoTextBoxNum(Index)
        cAlbumObjectArray.LineBalloonArray(Index, PicNum) = mLineBalloonObject.LineBalloonNum(Index)    'Add 2014/01/14 Ver.2.4.9.6
        cAlbumObjectArray.TateTextBoxArray(Index, PicNum) = mTateTextBoxObject.TateTextBoxNum(Index)
        cAlbumObjectArray.ArrowArray(Index, PicNum) = mArrowObject.ArrowNum(Index)
        cAlbumObjectArray.EllipseArray(Index, PicNum) = mEllipseObject.EllipseNum(Index)
        cAlbumObjectArray.RectArray(Index, PicNum) = mRectObject.RectNum(Index)
        cAlbumObjectArray.LineArray(Index, PicNum) = mLineObject.LineNum(Index)
        cAlbumObjectArray.BracketsArray(Index, PicNum) = mBracketsObject.BracketsNum(Index)
        cAlbumObjectArray.CurlyBraceArray(Index, PicNum) = mCurlyBraceObject.CurlyBraceNum(Index)
        cAlbumObjectArray.LeftBracketArray(Index, PicNum) = mLeftBracketObject.LeftBracketNum(Index)
        cAlbumObjectArray.ClipPicArray(Index, PicNum) = mClipPicObject.ClipPicNum(Index)
        cAlbumObjectArray.PolygonArray(Index, PicNum) = mPolygonObject.PolygonNum(Index)
        cAlbumObjectArray.PoleArray(Index, PicNum) = mPoleObject.PoleNum(Index)
        cAlbumObjectArray.GroupArray(Index, PicNum) = mGroupObject.GroupNum(Index)
        cAlbumObjectArray.MeasureArray(Index, PicNum) = mMeasureObject.MeasureNum(Index)
        cAlbumObjectArray.LeadArray(Index, PicNum) = mLeadObject.LeadNum(Index)            'Add 2013/12/16 Ver.2.4.9.5
        cAlbumObjectArray.AddLineArray(Index, PicNum) = mAddLineObject.AddLineNum(Index)    'Add 2014/02/03 Ver.2.4.9.7
        'Add 2014/04/04 Ver.3.0.0.9 -S
        '初期化
        '集合体オブジェクト用のオブジェクトを取得してから追加している為、
        '取得したオブジェクトがNullならcolの初期化が必要
        If cAlbumObjectDraw.m_colYokoTextBox(Index) Is Nothing Then
            cAlbumObjectDraw.m_colYokoTextBox(Index) = New Hashtable
        End If
        If cAlbumObjectDraw.m_colTateTextBox(Index) Is Nothing Then
            cAlbumObjectDraw.m_colTateTextBox(Index) = New Hashtable
        End If
        If cAlbumObjectDraw.m_colArrow(Index) Is Nothing Then
            cAlbumObjectDraw.m_colArrow(Index) = New Hashtable
        End If
        If cAlbumObjectDraw.m_colEllipse(Index) Is Nothing Then
            cAlbumObjectDraw.m_colEllipse(Index) = New Hashtable
        End If
        If cAlbumObjectDraw.m_colRect(Index) Is Nothing Then
            cAlbumObjectDraw.m_colRect(Index) = New Hashtable
        End If
        If cAlbumObjectDraw.m_colLine(Index) Is Nothing Then
            cAlbumObjectDraw.m_colLine(Index) = New Hashtable
        End If
        If cAlbumObjectDraw.m_colBrackets(Index) Is Nothing Then
            cAlbumObjectDraw.m_colBrackets(Index) = New Hashtable
        End If
        If cAlbumObjectDraw.m_colCurlyBrace(Index) Is Nothing Then
            cAlbumObjectDraw.m_colCurlyBrace(Index) = New Hashtable
        End If
        If cAlbumObjectDraw.m_colLeftBracket(Index) Is Nothing Then
            cAlbumObjectDraw.m_colLeftBracket(Index) = New Hashtable
        End If
        ' The clip hashtable is created only after SaveFileClipPic and DeleteClipPic have run, so
        ' for a frame with no stored clips those calls still see it as Nothing.
        If cAlbumObjectDraw.m_colClipPic(Index) Is Nothing Then
            cAlbumObjectDraw.m_colClipPic(Index) = New Hashtable
        End If
        If cAlbumObjectDraw.m_colLineBalloon(Index) Is Nothing Then
            cAlbumObjectDraw.m_colLineBalloon(Index) = New Hashtable
        End If
        If cAlbumObjectDraw.m_colPolygon(Index) Is Nothing Then
            cAlbumObjectDraw.m_colPolygon(Index) = New Hashtable
        End If
        If cAlbumObjectDraw.m_colPole(Index) Is Nothing Then
            cAlbumObjectDraw.m_colPole(Index) = New Hashtable
        End If
        If cAlbumObjectDraw.m_colGroup(Index) Is Nothing Then
            cAlbumObjectDraw.m_colGroup(Index) = New Hashtable
        End If
        If cAlbumObjectDraw.m_colMeasure(Index) Is Nothing Then
            cAlbumObjectDraw.m_colMeasure(Index) = New Hashtable
        End If
        If cAlbumObjectDraw.m_colLead(Index) Is Nothing Then
            cAlbumObjectDraw.m_colLead(Index) = New Hashtable
        End If
        If cAlbumObjectDraw.m_colAddLine(Index) Is Nothing Then         'Add 2014/02/03 Ver.2.4.9.7
            cAlbumObjectDraw.m_colAddLine(Index) = New Hashtable        'Add 2014/02/03 Ver.2.4.9.7
        End If                                                          'Add 2014/02/03 Ver.2.4.9.7
        'Add 2014/04/04 Ver.3.0.0.9 -E

        'アルバム横文字テキストオブジェクト
        For i = 1 To mYokoTextBoxObject.YokoTextBoxNum(Index)
            ' Working collections use plain "1", "2", … keys, without the per-photo offset used in
            ' the album hashtables.
            n = mYokoTextBoxObject.colYokoTextBox(Index).Item(CType(i, String))
            If Not n Is Nothing Then
                ' The stored entry is a new cTextBox filled by cTextBoxCopy, so it is a separate
                ' instance from the working object n.
                m = New cTextBox                                'Add 2014/04/04 Ver.3.0.0.9 
                cAlbumObjectArray.cTextBoxCopy(n, m)            'Add 2014/04/04 Ver.3.0.0.9 
                '配列追加時のキーを連番にする 'Add 2014/04/24 Ver.3.0.1.9 
                If Not cAlbumObjectDraw.m_colYokoTextBox(Index) Is Nothing Then
                    ' The key is base + i minus the number of empty slots seen so far, which keeps
                    ' stored keys contiguous. With PicNum 2, InitSetting 50, a working count of 4
                    ' and slot 3 empty: slots 1 and 2 get "51" and "52". Slot 3 lowers the count
                    ' to 3, and slot 4 gets 50 + 4 - (4 - 3) = "53".
                    cAlbumObjectDraw.m_colYokoTextBox(Index).Add(CType(((PicNum - 1) * InitSetting) + i - (mYokoTextBoxObject.YokoTextBoxNum(Index) - cAlbumObjectArray.YokoTextBoxArray(Index, PicNum)), String), m)    'Change 2014/04/04 Ver.3.0.0.9 
                End If
                m = Nothing                                     'Add 2014/04/04 Ver.3.0.0.9 
                ' Clearing n matters under On Error Resume Next. If the next Item lookup fails, n
                ' stays Nothing and that slot counts as empty, instead of re-adding this object.
                n = Nothing
            Else
                'Null(オブジェクトの削除)なら、オブジェクト数をデクリメント
                cAlbumObjectArray.YokoTextBoxArray(Index, PicNum) -= 1
            End If
        Next i

        'アルバムラインバルーン枠オブジェクト  'Add 2014/01/14 Ver.2.4.9.6
        For i = 1 To mLineBalloonObject.LineBalloonNum(Index)
            n = mLineBalloonObject.colLineBalloon(Index).Item(CType(i, String))
            If Not n Is Nothing Then
                m = New cLineBalloon
                cAlbumObjectArray.cLineBalloonCopy(n, m)
                If Not cAlbumObjectDraw.m_colLineBalloon(Index) Is Nothing Then
                    ' If a key is already present, Hashtable.Add raises an error and On Error
                    ' Resume Next skips it. That object is then not stored, while the count still
                    ' includes it.
                    cAlbumObjectDraw.m_colLineBalloon(Index).Add(CType(((PicNum - 1) * InitSetting) + i - (mLineBalloonObject.LineBalloonNum(Index) - cAlbumObjectArray.LineBalloonArray(Index, PicNum)), String), m)
                End If
                m = Nothing
                n = Nothing
            Else
                'Null(オブジェクトの削除)なら、オブジェクト数をデクリメント
                cAlbumObjectArray.LineBalloonArray(Index, PicNum) -= 1
            End If
        Next i

        'アルバム縦文字テキストオブジェクト
        For i = 1 To mTateTextBoxObject.TateTextBoxNum(Index)
            ' Vertical text boxes reuse cTextBox and cTextBoxCopy like horizontal ones; only the
            ' source collection, target hashtable and count differ.
            n = mTateTextBoxObject.colTateTextBox(Index).Item(CType(i, String))
            If Not n Is Nothing Then
                m = New cTextBox                                'Add 2014/04/04 Ver.3.0.0.9
                cAlbumObjectArray.cTextBoxCopy(n, m)            'Add 2014/04/04 Ver.3.0.0.9
                '配列追加時のキーを連番にする 'Add 2014/04/24 Ver.3.0.1.9 
                If Not cAlbumObjectDraw.m_colTateTextBox(Index) Is Nothing Then
                    cAlbumObjectDraw.m_colTateTextBox(Index).Add(CType(((PicNum - 1) * InitSetting) + i - (mTateTextBoxObject.TateTextBoxNum(Index) - cAlbumObjectArray.TateTextBoxArray(Index, PicNum)), String), m)    'Change 2014/04/04 Ver.3.0.0.9
                End If
                m = Nothing                                     'Add 2014/04/04 Ver.3.0.0.9
                n = Nothing
            Else
                'Null(オブジェクトの削除)なら、オブジェクト数をデクリメント
                cAlbumObjectArray.TateTextBoxArray(Index, PicNum) -= 1
            End If
        Next i

        '矢印オブジェクト
        For i = 1 To mArrowObject.ArrowNum(Index)
            n = mArrowObject.colArrow(Index).Item(CType(i, String))
            If Not n Is Nothing Then
                ' Arrows are copied as cLine objects by cLineCopy, the same class and copy routine
                ' used for straight lines and ruler lines.
                m = New cLine                                       'Add 2014/04/04 Ver.3.0.0.9 
                cAlbumObjectArray.cLineCopy(n, m)                   'Add 2014/04/04 Ver.3.0.0.9 
                If Not cAlbumObjectDraw.m_colArrow(Index) Is Nothing Then
                    cAlbumObjectDraw.m_colArrow(Index).Add(CType(((PicNum - 1) * InitSetting) + i - (mArrowObject.ArrowNum(Index) - cAlbumObjectArray.ArrowArray(Index, PicNum)), String), m)    'Change 2014/04/04 Ver.3.0.0.9 
                End If
                m = Nothing                                         'Add 2014/04/04 Ver.3.0.0.9 
                n = Nothing
            Else
                'Null(オブジェクトの削除)なら、オブジェクト数をデクリメント
                cAlbumObjectArray.ArrowArray(Index, PicNum) -= 1
            End If
        Next i

        '円オブジェクト
        For i = 1 To mEllipseObject.EllipseNum(Index)
            n = mEllipseObject.colEllipse(Index).Item(CType(i, String))
            If Not n Is Nothing Then
                ' Ellipses get their own cEllipse copy, keyed with the ellipse count's running
                ' value.
                m = New cEllipse                                    'Add 2014/04/04 Ver.3.0.0.9 
                cAlbumObjectArray.cEllipseCopy(n, m)                'Add 2014/04/04 Ver.3.0.0.9 
                If Not cAlbumObjectDraw.m_colEllipse(Index) Is Nothing Then
                    cAlbumObjectDraw.m_colEllipse(Index).Add(CType(((PicNum - 1) * InitSetting) + i - (mEllipseObject.EllipseNum(Index) - cAlbumObjectArray.EllipseArray(Index, PicNum)), String), m)    'Change 2014/04/04 Ver.3.0.0.9 
                End If
                m = Nothing                                         'Add 2014/04/04 Ver.3.0.0.9 
                n = Nothing
            Else
                'Null(オブジェクトの削除)なら、オブジェクト数をデクリメント
                cAlbumObjectArray.EllipseArray(Index, PicNum) -= 1
            End If
        Next i

        '四角オブジェクト
        For i = 1 To mRectObject.RectNum(Index)
            n = mRectObject.colRect(Index).Item(CType(i, String))
            If Not n Is Nothing Then
                ' Rectangles are copied as cRect by cRectCopy; bracket, curly brace and left
                ' bracket frames below use the same class.
                m = New cRect                                       'Add 2014/04/04 Ver.3.0.0.9 
                cAlbumObjectArray.cRectCopy(n, m)                   'Add 2014/04/04 Ver.3.0.0.9 
                If Not cAlbumObjectDraw.m_colRect(Index) Is Nothing Then
                    cAlbumObjectDraw.m_colRect(Index).Add(CType(((PicNum - 1) * InitSetting) + i - (mRectObject.RectNum(Index) - cAlbumObjectArray.RectArray(Index, PicNum)), String), m)       'Change 2014/04/04 Ver.3.0.0.9 
                End If
                m = Nothing                                         'Add 2014/04/04 Ver.3.0.0.9 
                n = Nothing
            Else
                'Null(オブジェクトの削除)なら、オブジェクト数をデクリメント
                cAlbumObjectArray.RectArray(Index, PicNum) -= 1
            End If
        Next i

        '直線オブジェクト
        For i = 1 To mLineObject.LineNum(Index)
            n = mLineObject.colLine(Index).Item(CType(i, String))
            If Not n Is Nothing Then
                m = New cLine                                       'Add 2014/04/04 Ver.3.0.0.9
                cAlbumObjectArray.cLineCopy(n, m)                   'Add 2014/04/04 Ver.3.0.0.9
                ' This Add is not wrapped in a Nothing check; it relies on the m_colLine hashtable
                ' created above for a frame that had none.
                cAlbumObjectDraw.m_colLine(Index).Add(CType(((PicNum - 1) * InitSetting) + i - (mLineObject.LineNum(Index) - cAlbumObjectArray.LineArray(Index, PicNum)), String), m)        'Change 2014/04/04 Ver.3.0.0.9 
                m = Nothing                                         'Add 2014/04/04 Ver.3.0.0.9 
                n = Nothing
            Else
                'Null(オブジェクトの削除)なら、オブジェクト数をデクリメント
                cAlbumObjectArray.LineArray(Index, PicNum) -= 1
            End If
        Next i

        'ブラケット枠オブジェクト
        For i = 1 To mBracketsObject.BracketsNum(Index)
            n = mBracketsObject.colBrackets(Index).Item(CType(i, String))
            If Not n Is Nothing Then
                ' The running BracketsArray value in the key is the same one the else branch
                ' lowers, so an empty slot shifts every later bracket key down by one.
                m = New cRect                                       'Add 2014/04/04 Ver.3.0.0.9 
                cAlbumObjectArray.cRectCopy(n, m)                   'Add 2014/04/04 Ver.3.0.0.9 
                If Not cAlbumObjectDraw.m_colBrackets(Index) Is Nothing Then
                    cAlbumObjectDraw.m_colBrackets(Index).Add(CType(((PicNum - 1) * InitSetting) + i - (mBracketsObject.BracketsNum(Index) - cAlbumObjectArray.BracketsArray(Index, PicNum)), String), m)    'Add 2014/04/04 Ver.3.0.0.9 
                End If
                m = Nothing                                         'Add 2014/04/04 Ver.3.0.0.9 
                n = Nothing
            Else
                'Null(オブジェクトの削除)なら、オブジェクト数をデクリメント
                cAlbumObjectArray.BracketsArray(Index, PicNum) -= 1
            End If
        Next i

        'カーリーブレース枠オブジェクト
        For i = 1 To mCurlyBraceObject.CurlyBraceNum(Index)
            n = mCurlyBraceObject.colCurlyBrace(Index).Item(CType(i, String))
            If Not n Is Nothing Then
                ' Curly brace frames are stored as cRect copies, like rectangles and brackets.
                m = New cRect                                       'Add 2014/04/04 Ver.3.0.0.9
                cAlbumObjectArray.cRectCopy(n, m)                   'Add 2014/04/04 Ver.3.0.0.9
                If Not cAlbumObjectDraw.m_colCurlyBrace(Index) Is Nothing Then
                    cAlbumObjectDraw.m_colCurlyBrace(Index).Add(CType(((PicNum - 1) * InitSetting) + i - (mCurlyBraceObject.CurlyBraceNum(Index) - cAlbumObjectArray.CurlyBraceArray(Index, PicNum)), String), m) 'Add 2014/04/04 Ver.3.0.0.9 
                End If
                m = Nothing                                         'Add 2014/04/04 Ver.3.0.0.9
                n = Nothing
            Else
                'Null(オブジェクトの削除)なら、オブジェクト数をデクリメント
                cAlbumObjectArray.CurlyBraceArray(Index, PicNum) -= 1
            End If
        Next i

        '左ブラケットオブジェクト
        For i = 1 To mLeftBracketObject.LeftBracketNum(Index)
            n = mLeftBracketObject.colLeftBracket(Index).Item(CType(i, String))
            If Not n Is Nothing Then
                ' Left brackets use the same cRect copy and the same key rule with their own
                ' count.
                m = New cRect                                       'Add 2014/04/04 Ver.3.0.0.9 
                cAlbumObjectArray.cRectCopy(n, m)                   'Add 2014/04/04 Ver.3.0.0.9 
                If Not cAlbumObjectDraw.m_colLeftBracket(Index) Is Nothing Then
                    cAlbumObjectDraw.m_colLeftBracket(Index).Add(CType(((PicNum - 1) * InitSetting) + i - (mLeftBracketObject.LeftBracketNum(Index) - cAlbumObjectArray.LeftBracketArray(Index, PicNum)), String), m)    'Add 2014/04/04 Ver.3.0.0.9 
                End If
                m = Nothing                                         'Add 2014/04/04 Ver.3.0.0.9 
                n = Nothing
            Else
                'Null(オブジェクトの削除)なら、オブジェクト数をデクリメント
                cAlbumObjectArray.LeftBracketArray(Index, PicNum) -= 1
            End If
        Next i

        'アルバム画像枠オブジェクト
        For i = 1 To mClipPicObject.ClipPicNum(Index)
            ' Clip picture copies added here are the entries whose FileName the removal loop above
            ' reads the next time this photo is saved.
            n = mClipPicObject.colClipPic(Index).Item(CType(i, String))
            If Not n Is Nothing Then
                m = New cClipPic                                    'Add 2014/04/04 Ver.3.0.0.9 
                ' m gets a new cBKBoard before cClipPicCopy runs only when the working clip n has
                ' a background board; otherwise m.m_cBKBoard stays as a new cClipPic leaves it.
                If n.m_cBKBoard Is Nothing = False Then 'Add 2014/04/04 Ver.3.0.0.9
                    m.m_cBKBoard = New cBKBoard    'Add 2014/04/04 Ver.3.0.0.9
                End If                                              'Add 2014/04/04 Ver.3.0.0.9 
                ' cClipPicCopy runs after the background board is attached, so the copy has a
                ' target to fill when n carries one.
                cAlbumObjectArray.cClipPicCopy(n, m)                'Add 2014/04/04 Ver.3.0.0.9
                If Not cAlbumObjectDraw.m_colClipPic(Index) Is Nothing Then
                    cAlbumObjectDraw.m_colClipPic(Index).Add(CType(((PicNum - 1) * InitSetting) + i - (mClipPicObject.ClipPicNum(Index) - cAlbumObjectArray.ClipPicArray(Index, PicNum)), String), m)    'Change 2014/04/04 Ver.3.0.0.9 
                End If
                m = Nothing                                         'Add 2014/04/04 Ver.3.0.0.9
                n = Nothing
            Else
                'Null(オブジェクトの削除)なら、オブジェクト数をデクリメント
                cAlbumObjectArray.ClipPicArray(Index, PicNum) -= 1
            End If
        Next i

        'ポリゴンオブジェクト
        For i = 1 To mPolygonObject.PolygonNum(Index)
            n = mPolygonObject.colPolygon(Index).Item(CType(i, String))
            If Not n Is Nothing Then
                ' Polygons are copied into new cPolygon objects by cPolygonCopy.
                m = New cPolygon                                    'Add 2014/04/04 Ver.3.0.0.9
                cAlbumObjectArray.cPolygonCopy(n, m)                'Add 2014/04/04 Ver.3.0.0.9
                If Not cAlbumObjectDraw.m_colPolygon(Index) Is Nothing Then
                    cAlbumObjectDraw.m_colPolygon(Index).Add(CType(((PicNum - 1) * InitSetting) + i - (mPolygonObject.PolygonNum(Index) - cAlbumObjectArray.PolygonArray(Index, PicNum)), String), m)    'Add 2014/04/04 Ver.3.0.0.9 
                End If
                m = Nothing                                         'Add 2014/04/04 Ver.3.0.0.9 
                n = Nothing
            Else
                'Null(オブジェクトの削除)なら、オブジェクト数をデクリメント
                cAlbumObjectArray.PolygonArray(Index, PicNum) -= 1
            End If
        Next i

        'ポールオブジェクト
        For i = 1 To mPoleObject.PoleNum(Index)
            n = mPoleObject.colPole(Index).Item(CType(i, String))
            If Not n Is Nothing Then
                ' Poles are copied into new cPole objects by cPoleCopy.
                m = New cPole                                       'Add 2014/04/04 Ver.3.0.0.9
                cAlbumObjectArray.cPoleCopy(n, m)                   'Add 2014/04/04 Ver.3.0.0.9
                If Not cAlbumObjectDraw.m_colPole(Index) Is Nothing Then
                    cAlbumObjectDraw.m_colPole(Index).Add(CType(((PicNum - 1) * InitSetting) + i - (mPoleObject.PoleNum(Index) - cAlbumObjectArray.PoleArray(Index, PicNum)), String), m)       'Add 2014/04/04 Ver.3.0.0.9 
                End If
                m = Nothing                                         'Add 2014/04/04 Ver.3.0.0.9 
                n = Nothing
            Else
                'Null(オブジェクトの削除)なら、オブジェクト数をデクリメント
                cAlbumObjectArray.PoleArray(Index, PicNum) -= 1
            End If
        Next i

        'グループオブジェクト
        For i = 1 To mGroupObject.GroupNum(Index)
            n = mGroupObject.colGroup(Index).Item(CType(i, String))
            If Not n Is Nothing Then
                ' Groups are copied into new cGroup objects by cGroupCopy and stored under the
                ' same contiguous key rule.
                m = New cGroup                              'Add 2014/04/04 Ver.3.0.0.9
                cAlbumObjectArray.cGroupCopy(n, m)          'Add 2014/04/04 Ver.3.0.0.9
                If Not cAlbumObjectDraw.m_colGroup(Index) Is Nothing Then
                    cAlbumObjectDraw.m_colGroup(Index).Add(CType(((PicNum - 1) * InitSetting) + i - (mGroupObject.GroupNum(Index) - cAlbumObjectArray.GroupArray(Index, PicNum)), String), m)       'Add 2014/04/04 Ver.3.0.0.9 
                End If
                m = Nothing                                 'Add 2014/04/04 Ver.3.0.0.9 
                n = Nothing
            Else
                'Null(オブジェクトの削除)なら、オブジェクト数をデクリメント
                cAlbumObjectArray.GroupArray(Index, PicNum) -= 1
            End If
        Next i

        '角度オブジェクト
        For i = 1 To mMeasureObject.MeasureNum(Index)
            n = mMeasureObject.colMeasure(Index).Item(CType(i, String))
            If Not n Is Nothing Then
                ' Measure objects are copied into new cMeasure objects by cMeasureCopy.
                m = New cMeasure                              'Add 2014/04/04 Ver.3.0.0.9 
                cAlbumObjectArray.cMeasureCopy(n, m)          'Add 2014/04/04 Ver.3.0.0.9 
                If Not cAlbumObjectDraw.m_colMeasure(Index) Is Nothing Then
                    cAlbumObjectDraw.m_colMeasure(Index).Add(CType(((PicNum - 1) * InitSetting) + i - (mMeasureObject.MeasureNum(Index) - cAlbumObjectArray.MeasureArray(Index, PicNum)), String), m)    'Change 2014/04/04 Ver.3.0.0.9 
                End If
                m = Nothing                                   'Add 2014/04/04 Ver.3.0.0.9 
                n = Nothing
            Else
                'Null(オブジェクトの削除)なら、オブジェクト数をデクリメント
                cAlbumObjectArray.MeasureArray(Index, PicNum) -= 1
            End If
        Next i

        'リードオブジェクト    'ADD 2013/10/02 Ver.2.4.7.8
        For i = 1 To mLeadObject.LeadNum(Index)
            n = mLeadObject.colLead(Index).Item(CType(i, String))
            If Not n Is Nothing Then
                ' Lead objects are copied into new cLead objects by cLeadCopy.
                m = New cLead                               'Add 2014/04/04 Ver.3.0.0.9 
                cAlbumObjectArray.cLeadCopy(n, m)           'Add 2014/04/04 Ver.3.0.0.9 
                If Not cAlbumObjectDraw.m_colLead(Index) Is Nothing Then
                    cAlbumObjectDraw.m_colLead(Index).Add(CType(((PicNum - 1) * InitSetting) + i - (mLeadObject.LeadNum(Index) - cAlbumObjectArray.LeadArray(Index, PicNum)), String), m)        'Change 2014/04/04 Ver.3.0.0.9 
                End If
                m = Nothing                                 'Add 2014/04/04 Ver.3.0.0.9 
                n = Nothing
            Else
                'Null(オブジェクトの削除)なら、オブジェクト数をデクリメント
                cAlbumObjectArray.LeadArray(Index, PicNum) -= 1
            End If
        Next i

        '定規線オブジェクト    'Add 2014/02/03 Ver.2.4.9.7
        For i = 1 To mAddLineObject.AddLineNum(Index)
            n = mAddLineObject.colAddLine(Index).Item(CType(i, String))
            If Not n Is Nothing Then
                m = New cLine                               'Add 2014/04/04 Ver.3.0.0.9 
                cAlbumObjectArray.cLineCopy(n, m)           'Add 2014/04/04 Ver.3.0.0.9 
                ' Like the straight-line loop, this Add relies on the m_colAddLine hashtable
                ' created above rather than on a Nothing check around it.
                cAlbumObjectDraw.m_colAddLine(Index).Add(CType(((PicNum - 1) * InitSetting) + i - (mAddLineObject.AddLineNum(Index) - cAlbumObjectArray.AddLineArray(Index, PicNum)), String), m)     'Change 2014/04/04 Ver.3.0.0.9 
                m = Nothing                                 'Add 2014/04/04 Ver.3.0.0.9 
                n = Nothing
            Else
                'Null(オブジェクトの削除)なら、オブジェクト数をデクリメント
                cAlbumObjectArray.AddLineArray(Index, PicNum) -= 1
            End If
        Next i

    End Sub
#End Region


End Class
End Namespace

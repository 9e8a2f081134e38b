' Rebuilds the preview's live object tables and per-page object counts from the staged temp
' copies, for the two page slots indexed by j, and then discards the staged data. ResetObject
' empties and recreates the seventeen live Hashtables per slot and resizes the live count arrays
' to the staged page range. For each slot and page it then copies every kind's count and that many
' objects, using one key scheme shared by both tables, and finally clears and releases every
' staged table and count array. The staged collections and arrays must be filled before the call,
' and a second call needs them rebuilt first, because the last steps leave them set to Nothing.
Option Strict Off
Option Explicit On

Imports FreePhotomasterPro.NET.cGeneral
Imports FreePhotomasterPro.NET.cDrawPicture
Imports FreePhotomasterPro.NET.cAlbumObjectArray
Namespace FreePhotomasterPro.NET
Partial Module cAlbumAddPreview

    '情報をリセットする。
    Private Sub ResetObject()

        ' i walks report pages from 1, j picks one of the two page slots, and k counts objects of
        ' one kind on one page from 0.
        Dim i, j, tempObjectNumber, k As Integer
        ' Held as Object so the same variable can carry any kind of drawn object between the
        ' staged and live tables.
        Dim tempObject As Object
        ' Highest page index, which bounds the count arrays and the page loop.
        Dim MaxReportPage As Integer

        ' The page range for every kind is taken from tempYokoTextBoxArray alone, so each other
        ' staged count array must reach at least this index in its second dimension.
        MaxReportPage = GetUbound(tempYokoTextBoxArray, 1)

        '２ページ分の作業をする
        For j = 0 To 1

            'コレクションの初期化
            m_colYokoTextBox(j).Clear()
            m_colTateTextBox(j).Clear()
            m_colArrow(j).Clear()
            m_colEllipse(j).Clear()
            m_colRect(j).Clear()
            m_colLine(j).Clear()
            m_colBrackets(j).Clear()
            m_colCurlyBrace(j).Clear()
            m_colLeftBracket(j).Clear()
            m_colClipPic(j).Clear()
            m_colLineBalloon(j).Clear()
            m_colPolygon(j).Clear()
            m_colPole(j).Clear()
            m_colGroup(j).Clear()
            m_colMeasure(j).Clear()
            m_colLead(j).Clear()
            m_colAddLine(j).Clear()

            ' Clearing each old table before dropping it also empties it for any other code that
            ' still holds a reference to it.
            m_colYokoTextBox(j) = Nothing
            m_colTateTextBox(j) = Nothing
            m_colArrow(j) = Nothing
            m_colEllipse(j) = Nothing
            m_colRect(j) = Nothing
            m_colLine(j) = Nothing
            m_colBrackets(j) = Nothing
            m_colCurlyBrace(j) = Nothing
            m_colLeftBracket(j) = Nothing
            m_colClipPic(j) = Nothing
            m_colLineBalloon(j) = Nothing
            m_colPolygon(j) = Nothing
            m_colPole(j) = Nothing
            m_colGroup(j) = Nothing
            m_colMeasure(j) = Nothing
            m_colLead(j) = Nothing
            m_colAddLine(j) = Nothing

            ' Fresh, empty tables mean the Add calls below cannot meet a key left over from an
            ' earlier fill, which would make Hashtable.Add throw.
            m_colYokoTextBox(j) = New Hashtable
            m_colTateTextBox(j) = New Hashtable
            m_colArrow(j) = New Hashtable
            m_colEllipse(j) = New Hashtable
            m_colRect(j) = New Hashtable
            m_colLine(j) = New Hashtable
            m_colBrackets(j) = New Hashtable
            m_colCurlyBrace(j) = New Hashtable
            m_colLeftBracket(j) = New Hashtable
            m_colClipPic(j) = New Hashtable
            m_colLineBalloon(j) = New Hashtable
            m_colPolygon(j) = New Hashtable
            m_colPole(j) = New Hashtable
            m_colGroup(j) = New Hashtable
            m_colMeasure(j) = New Hashtable
            m_colLead(j) = New Hashtable
            m_colAddLine(j) = New Hashtable

        Next

        'バッファの配列を作成する
        ReDim YokoTextBoxArray(1, MaxReportPage)
        ' ReDim without Preserve discards the old counts and zero-fills the new arrays; index 0 of
        ' the page dimension is never written below and stays 0.
        ReDim TateTextBoxArray(1, MaxReportPage)
        ReDim ArrowArray(1, MaxReportPage)
        ReDim EllipseArray(1, MaxReportPage)
        ReDim RectArray(1, MaxReportPage)
        ReDim LineArray(1, MaxReportPage)
        ReDim BracketsArray(1, MaxReportPage)
        ReDim CurlyBraceArray(1, MaxReportPage)
        ReDim LeftBracketArray(1, MaxReportPage)
        ReDim ClipPicArray(1, MaxReportPage)
        ReDim LineBalloonArray(1, MaxReportPage)
        ReDim PolygonArray(1, MaxReportPage)
        ReDim PoleArray(1, MaxReportPage)
        ReDim GroupArray(1, MaxReportPage)
        ReDim MeasureArray(1, MaxReportPage)
        ReDim LeadArray(1, MaxReportPage)
        ReDim AddLineArray(1, MaxReportPage)

        '２ページ分の作業をする
        For j = 0 To 1

            ' Pages start at 1 to match the key formula, which yields keys from 1 upward for page
            ' 1.
            For i = 1 To MaxReportPage

                'オブジェクトの数
                tempObjectNumber = tempYokoTextBoxArray(j, i)
                ' The count is copied even when it is zero, so every page in range ends with an
                ' explicit value.
                YokoTextBoxArray(j, i) = tempObjectNumber

                ' Each object key is (i - 1) * 1000 + k + 1 as a string; for page 3 and k = 2 that
                ' is 2000 + 2 + 1, the key "2003". Keys stay distinct across pages only while one
                ' page holds at most 1000 objects of one kind.
                For k = 0 To tempObjectNumber - 1

                    'オブジェクトを取り出す
                    tempObject = tempcolYokoTextBox(j).Item(CStr((i - 1) * 1000 + k + 1))

                    '登録
                    m_colYokoTextBox(j).Add(CStr((i - 1) * 1000 + k + 1), tempObject)

                    ' Only the local reference is dropped; the object stays in the new live table
                    ' under the same key it had in the staged table.
                    tempObject = Nothing
                Next

                'オブジェクトの数
                tempObjectNumber = tempLineBalloonArray(j, i)
                ' Each kind has its own table and count array, so copying LineBalloon before
                ' TateTextBox changes no result.
                LineBalloonArray(j, i) = tempObjectNumber

                For k = 0 To tempObjectNumber - 1

                    ' Reading uses the same key formula as writing, so a key in the staged table
                    ' maps to the identical key in the live table.
                    tempObject = tempcolLineBalloon(j).Item(CStr((i - 1) * 1000 + k + 1))

                    m_colLineBalloon(j).Add(CStr((i - 1) * 1000 + k + 1), tempObject)

                    tempObject = Nothing

                Next

                'オブジェクトの数
                tempObjectNumber = tempTateTextBoxArray(j, i)
                ' TateTextBox follows the same pattern, with the count written before its objects
                ' are copied.
                TateTextBoxArray(j, i) = tempObjectNumber

                For k = 0 To tempObjectNumber - 1

                    tempObject = tempcolTateTextBox(j).Item(CStr((i - 1) * 1000 + k + 1))

                    m_colTateTextBox(j).Add(CStr((i - 1) * 1000 + k + 1), tempObject)

                    tempObject = Nothing
                Next

                'オブジェクトの数
                tempObjectNumber = tempArrowArray(j, i)
                ArrowArray(j, i) = tempObjectNumber

                For k = 0 To tempObjectNumber - 1

                    tempObject = tempcolArrow(j).Item(CStr((i - 1) * 1000 + k + 1))

                    m_colArrow(j).Add(CStr((i - 1) * 1000 + k + 1), tempObject)

                    tempObject = Nothing
                Next

                'オブジェクトの数
                tempObjectNumber = tempEllipseArray(j, i)
                EllipseArray(j, i) = tempObjectNumber

                For k = 0 To tempObjectNumber - 1

                    tempObject = tempcolEllipse(j).Item(CStr((i - 1) * 1000 + k + 1))

                    m_colEllipse(j).Add(CStr((i - 1) * 1000 + k + 1), tempObject)

                    tempObject = Nothing

                Next

                'オブジェクトの数
                tempObjectNumber = tempRectArray(j, i)
                RectArray(j, i) = tempObjectNumber

                ' A count of 0 skips the loop entirely, since For k = 0 To -1 runs no passes.
                For k = 0 To tempObjectNumber - 1

                    tempObject = tempcolRect(j).Item(CStr((i - 1) * 1000 + k + 1))

                    m_colRect(j).Add(CStr((i - 1) * 1000 + k + 1), tempObject)

                    tempObject = Nothing

                Next

                'オブジェクトの数
                tempObjectNumber = tempLineArray(j, i)
                LineArray(j, i) = tempObjectNumber

                For k = 0 To tempObjectNumber - 1

                    tempObject = tempcolLine(j).Item(CStr((i - 1) * 1000 + k + 1))

                    m_colLine(j).Add(CStr((i - 1) * 1000 + k + 1), tempObject)

                    tempObject = Nothing

                Next

                'オブジェクトの数
                tempObjectNumber = tempBracketsArray(j, i)
                BracketsArray(j, i) = tempObjectNumber

                For k = 0 To tempObjectNumber - 1

                    tempObject = tempcolBrackets(j).Item(CStr((i - 1) * 1000 + k + 1))

                    m_colBrackets(j).Add(CStr((i - 1) * 1000 + k + 1), tempObject)

                    tempObject = Nothing

                Next

                'オブジェクトの数
                tempObjectNumber = tempCurlyBraceArray(j, i)
                CurlyBraceArray(j, i) = tempObjectNumber

                For k = 0 To tempObjectNumber - 1

                    tempObject = tempcolCurlyBrace(j).Item(CStr((i - 1) * 1000 + k + 1))

                    m_colCurlyBrace(j).Add(CStr((i - 1) * 1000 + k + 1), tempObject)

                    tempObject = Nothing

                Next

                'オブジェクトの数
                tempObjectNumber = tempLeftBracketArray(j, i)
                LeftBracketArray(j, i) = tempObjectNumber

                For k = 0 To tempObjectNumber - 1

                    tempObject = tempcolLeftBracket(j).Item(CStr((i - 1) * 1000 + k + 1))

                    m_colLeftBracket(j).Add(CStr((i - 1) * 1000 + k + 1), tempObject)

                    tempObject = Nothing

                Next

                'オブジェクトの数
                tempObjectNumber = tempClipPicArray(j, i)
                ClipPicArray(j, i) = tempObjectNumber

                For k = 0 To tempObjectNumber - 1

                    ' Clipped pictures are copied as references under their original keys like
                    ' every other kind.
                    tempObject = tempcolClipPic(j).Item(CStr((i - 1) * 1000 + k + 1))

                    m_colClipPic(j).Add(CStr((i - 1) * 1000 + k + 1), tempObject)

                    tempObject = Nothing

                Next

                'オブジェクトの数
                tempObjectNumber = tempPolygonArray(j, i)
                PolygonArray(j, i) = tempObjectNumber

                For k = 0 To tempObjectNumber - 1

                    tempObject = tempcolPolygon(j).Item(CStr((i - 1) * 1000 + k + 1))

                    m_colPolygon(j).Add(CStr((i - 1) * 1000 + k + 1), tempObject)

                    tempObject = Nothing

                Next

                'オブジェクトの数
                tempObjectNumber = tempPoleArray(j, i)
                PoleArray(j, i) = tempObjectNumber

                For k = 0 To tempObjectNumber - 1

                    tempObject = tempcolPole(j).Item(CStr((i - 1) * 1000 + k + 1))

                    m_colPole(j).Add(CStr((i - 1) * 1000 + k + 1), tempObject)

                    tempObject = Nothing

                Next

                'オブジェクトの数
                tempObjectNumber = tempGroupArray(j, i)
                GroupArray(j, i) = tempObjectNumber

                ' Groups are copied as single entries under their own keys like every other kind.
                For k = 0 To tempObjectNumber - 1

                    tempObject = tempcolGroup(j).Item(CStr((i - 1) * 1000 + k + 1))

                    m_colGroup(j).Add(CStr((i - 1) * 1000 + k + 1), tempObject)

                    tempObject = Nothing

                Next

                'オブジェクトの数
                tempObjectNumber = tempMeasureArray(j, i)
                MeasureArray(j, i) = tempObjectNumber

                For k = 0 To tempObjectNumber - 1

                    tempObject = tempcolMeasure(j).Item(CStr((i - 1) * 1000 + k + 1))

                    m_colMeasure(j).Add(CStr((i - 1) * 1000 + k + 1), tempObject)

                    tempObject = Nothing

                Next

                'オブジェクトの数
                tempObjectNumber = tempLeadArray(j, i)
                LeadArray(j, i) = tempObjectNumber

                For k = 0 To tempObjectNumber - 1

                    tempObject = tempcolLead(j).Item(CStr((i - 1) * 1000 + k + 1))

                    m_colLead(j).Add(CStr((i - 1) * 1000 + k + 1), tempObject)

                    tempObject = Nothing

                Next

                'オブジェクトの数
                tempObjectNumber = tempAddLineArray(j, i)
                ' AddLine is the last kind copied for the page, after which the loop moves to the
                ' next page of the same slot.
                AddLineArray(j, i) = tempObjectNumber

                For k = 0 To tempObjectNumber - 1

                    ' Missing keys are not checked, so the staged count must match the entries
                    ' actually present in the staged table.
                    tempObject = tempcolAddLine(j).Item(CStr((i - 1) * 1000 + k + 1))

                    m_colAddLine(j).Add(CStr((i - 1) * 1000 + k + 1), tempObject)

                    tempObject = Nothing

                Next

            Next

        Next

        '２ページ分の作業をする
        For j = 0 To 1

            ' Staging tables are emptied only after both slots and all pages are copied; clearing
            ' removes only their entries, so objects already added to the live tables stay
            ' reachable there.
            tempcolYokoTextBox(j).Clear()
            tempcolTateTextBox(j).Clear()
            tempcolArrow(j).Clear()
            tempcolEllipse(j).Clear()
            tempcolRect(j).Clear()
            tempcolLine(j).Clear()
            tempcolBrackets(j).Clear()
            tempcolCurlyBrace(j).Clear()
            tempcolLeftBracket(j).Clear()
            tempcolClipPic(j).Clear()
            tempcolLineBalloon(j).Clear()
            tempcolPolygon(j).Clear()
            tempcolPole(j).Clear()
            tempcolGroup(j).Clear()
            tempcolMeasure(j).Clear()
            tempcolLead(j).Clear()
            tempcolAddLine(j).Clear()

            ' After this the staged tables are Nothing, so any later Clear or Item call on them
            ' needs new tables to be created first.
            tempcolYokoTextBox(j) = Nothing
            tempcolTateTextBox(j) = Nothing
            tempcolArrow(j) = Nothing
            tempcolEllipse(j) = Nothing
            tempcolRect(j) = Nothing
            tempcolLine(j) = Nothing
            tempcolBrackets(j) = Nothing
            tempcolCurlyBrace(j) = Nothing
            tempcolLeftBracket(j) = Nothing
            tempcolClipPic(j) = Nothing
            tempcolLineBalloon(j) = Nothing
            tempcolPolygon(j) = Nothing
            tempcolPole(j) = Nothing
            tempcolGroup(j) = Nothing
            tempcolMeasure(j) = Nothing
            tempcolLead(j) = Nothing
            tempcolAddLine(j) = Nothing

        Next


        ' Releasing the staged count arrays also means GetUbound at the top of a later call needs
        ' tempYokoTextBoxArray to be filled again first.
        tempYokoTextBoxArray = Nothing
        tempTateTextBoxArray = Nothing
        tempArrowArray = Nothing
        tempEllipseArray = Nothing
        tempRectArray = Nothing
        tempLineArray = Nothing
        tempBracketsArray = Nothing
        tempCurlyBraceArray = Nothing
        tempLeftBracketArray = Nothing
        tempClipPicArray = Nothing
        tempLineBalloonArray = Nothing
        tempPolygonArray = Nothing
        tempPoleArray = Nothing
        tempGroupArray = Nothing
        tempMeasureArray = Nothing
        tempLeadArray = Nothing
        ' This is the last staged array released, leaving only the live tables and count arrays as
        ' the state other code reads.
        tempAddLineArray = Nothing

    End Sub

End Module
End Namespace

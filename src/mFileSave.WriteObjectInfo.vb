' Saves the drawn annotation objects of one album index to a text stream, one value per line,
' through WriteObjectInfo. WriteObjectInfo first writes a set of labelled marker sections: one
' holds the number of photo slots, and one per object kind gives a count for every slot. It then
' walks the slots again and writes each object's fields through a writer for its kind, looking
' each object up in its cAlbumObjectDraw collection by a key built from slot and position. The
' rectangle, ellipse and line writers share a layout of coordinates, colour indices, grouping
' numbers and font data. The rectangle and ellipse writers also pass their text through
' CheckstrText, which stores text that fails the Shift JIS check as a prefixed RTF string;
' ChangeRichTextFormat reverses this. A loader has to read the values in exactly this order, and
' some record lengths depend on the m_FlagExcludeFromSave settings at save time.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Module mFileSave

    'UPGRADE_WARNING: Array has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFB9EA-8F47-476E-A38C-831E29C564BB"'
#Region "ファイル保存関連"

    ''' <summary>
    ''' Writes every object of album index Index to sw in two passes. The first pass writes the slot
    ''' count, then one count per slot for each of seventeen object kinds. The second pass writes
    ''' the objects themselves, slot by slot. The counts come from cAlbumObjectArray and decide how
    ''' many keys are looked up in the matching cAlbumObjectDraw collection.
    ''' </summary>
    Private Sub WriteObjectInfo(ByVal Index As Integer, ByVal sw As System.IO.StreamWriter)

        ' cnt1 runs over the photo slots from 1 to MaxCnt in both passes, and cnt2 runs over the
        ' positions of one kind within a slot.
        Dim cnt1, cnt2, MaxCnt As Integer
        ' Declared as Object so one variable can hold any kind. With Option Strict Off, each
        ' writer call converts it implicitly to that writer's parameter type, and a mismatch fails
        ' at run time with an invalid cast.
        Dim colTarget As Object
        ' Per-slot counts are converted with CShort, so a count above 32767 raises an
        ' OverflowException before any object of that kind is written.
        Dim shortMaxIndex As Short

        With sw
            ' The slot count is the bound that GetUbound returns for YokoTextBoxArray with
            ' dimension argument 1. Every other per-kind array below is indexed from 1 to this
            ' same bound for Index.
            MaxCnt = cDrawPicture.GetUbound(cAlbumObjectArray.YokoTextBoxArray, 1)

            ' The slot count is written before any per-kind section so that a reader knows how
            ' many count lines follow each of the later markers.
            WriteObjectHeaderMarker(sw, Index, "全写真欄個数")
            .WriteLine(MaxCnt)
            WriteObjectHeaderMarker(sw, Index, "横テキストボックス個数")
            ' Each count section holds MaxCnt lines, one per slot starting at 1; with MaxCnt 4,
            ' this section is four lines. The sections run in a fixed order that differs from the
            ' order of the object records in the second pass.
            For cnt1 = 1 To MaxCnt
                .WriteLine(cAlbumObjectArray.YokoTextBoxArray(Index, cnt1).ToString)
            Next
            WriteObjectHeaderMarker(sw, Index, "縦テキストボックス個数")
            For cnt1 = 1 To MaxCnt
                .WriteLine(cAlbumObjectArray.TateTextBoxArray(Index, cnt1).ToString)
            Next
            WriteObjectHeaderMarker(sw, Index, "矢印個数")
            For cnt1 = 1 To MaxCnt
                .WriteLine(cAlbumObjectArray.ArrowArray(Index, cnt1).ToString)
            Next
            WriteObjectHeaderMarker(sw, Index, "楕円個数")
            For cnt1 = 1 To MaxCnt
                .WriteLine(cAlbumObjectArray.EllipseArray(Index, cnt1).ToString)
            Next
            WriteObjectHeaderMarker(sw, Index, "矩形個数")
            For cnt1 = 1 To MaxCnt
                .WriteLine(cAlbumObjectArray.RectArray(Index, cnt1).ToString)
            Next
            WriteObjectHeaderMarker(sw, Index, "直線個数")
            For cnt1 = 1 To MaxCnt
                .WriteLine(cAlbumObjectArray.LineArray(Index, cnt1).ToString)
            Next
            WriteObjectHeaderMarker(sw, Index, "大括弧個数")
            For cnt1 = 1 To MaxCnt
                .WriteLine(cAlbumObjectArray.BracketsArray(Index, cnt1).ToString)
            Next
            WriteObjectHeaderMarker(sw, Index, "中括弧個数")
            For cnt1 = 1 To MaxCnt
                .WriteLine(cAlbumObjectArray.CurlyBraceArray(Index, cnt1).ToString)
            Next
            WriteObjectHeaderMarker(sw, Index, "左大括弧個数")
            For cnt1 = 1 To MaxCnt
                .WriteLine(cAlbumObjectArray.LeftBracketArray(Index, cnt1).ToString)
            Next
            WriteObjectHeaderMarker(sw, Index, "画像個数")
            For cnt1 = 1 To MaxCnt
                .WriteLine(cAlbumObjectArray.ClipPicArray(Index, cnt1).ToString)
            Next
            WriteObjectHeaderMarker(sw, Index, "線吹き出し個数")
            For cnt1 = 1 To MaxCnt
                .WriteLine(cAlbumObjectArray.LineBalloonArray(Index, cnt1).ToString)
            Next
            WriteObjectHeaderMarker(sw, Index, "多角形個数")
            For cnt1 = 1 To MaxCnt
                .WriteLine(cAlbumObjectArray.PolygonArray(Index, cnt1).ToString)
            Next
            WriteObjectHeaderMarker(sw, Index, "グループ個数")
            For cnt1 = 1 To MaxCnt
                .WriteLine(cAlbumObjectArray.GroupArray(Index, cnt1).ToString)
            Next
            WriteObjectHeaderMarker(sw, Index, "寸法個数")
            For cnt1 = 1 To MaxCnt
                .WriteLine(cAlbumObjectArray.MeasureArray(Index, cnt1).ToString)
            Next
            WriteObjectHeaderMarker(sw, Index, "ポール個数")
            For cnt1 = 1 To MaxCnt
                .WriteLine(cAlbumObjectArray.PoleArray(Index, cnt1).ToString)
            Next
            WriteObjectHeaderMarker(sw, Index, "傾斜文字個数")
            For cnt1 = 1 To MaxCnt
                .WriteLine(cAlbumObjectArray.LeadArray(Index, cnt1).ToString)
            Next
            WriteObjectHeaderMarker(sw, Index, "補助線個数")
            For cnt1 = 1 To MaxCnt
                .WriteLine(cAlbumObjectArray.AddLineArray(Index, cnt1).ToString)
            Next

            ' Second pass. For each slot, records are written kind by kind in this order: Rect,
            ' Brackets, CurlyBrace, LeftBracket, Line, Arrow, Ellipse, TateTextBox, YokoTextBox,
            ' ClipPic, LineBalloon, Polygon, Group, Measure, Pole, Lead, AddLine. A loader must
            ' expect the records in this order, not in the order of the count sections.
            For cnt1 = 1 To MaxCnt
                '矩形の保存
                Call CheckAutoShapeObjectExist(cAlbumObjectDraw.m_colRect(Index), cAlbumObjectArray.RectArray(Index, cnt1), Index, cnt1, "矩形")
                ' The count is read only after CheckAutoShapeObjectExist has been given the
                ' collection, this count, the slot and the label, so the loop uses whatever value
                ' the array holds after that call.
                shortMaxIndex = CShort(cAlbumObjectArray.RectArray(Index, cnt1))
                For cnt2 = 1 To shortMaxIndex
                    ' Objects are keyed by (slot - 1) * 1000 + position, as a string. Slot 3,
                    ' position 2 gives "2002"; slot 1, position 15 gives "15". Keys stay distinct
                    ' across slots only while each slot holds at most 1000 objects of one kind.
                    colTarget = cAlbumObjectDraw.m_colRect(Index)(CStr((cnt1 - 1) * 1000 + cnt2))
                    ' Every record is preceded by a marker carrying the same label as its count
                    ' section, followed by the lines that the kind's writer emits.
                    WriteObjectHeaderMarker(sw, Index, "矩形")
                    WritecRectObjectData(sw, colTarget)
                    'UPGRADE_NOTE: オブジェクト colTarget をクリーンアップします。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
                    colTarget = Nothing
                Next
                '大括弧の保存
                Call CheckAutoShapeObjectExist(cAlbumObjectDraw.m_colBrackets(Index), cAlbumObjectArray.BracketsArray(Index, cnt1), Index, cnt1, "大括弧")
                shortMaxIndex = CShort(cAlbumObjectArray.BracketsArray(Index, cnt1))
                For cnt2 = 1 To shortMaxIndex
                    ' Brackets, and below them CurlyBrace and LeftBracket, reuse the cRect writer.
                    ' Their records therefore have exactly the rectangle layout and are told apart
                    ' only by the marker label and their place in the sequence.
                    colTarget = cAlbumObjectDraw.m_colBrackets(Index)(CStr((cnt1 - 1) * 1000 + cnt2))
                    WriteObjectHeaderMarker(sw, Index, "大括弧")
                    WritecRectObjectData(sw, colTarget)
                    'UPGRADE_NOTE: オブジェクト colTarget をクリーンアップします。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
                    colTarget = Nothing
                Next
                '中括弧
                Call CheckAutoShapeObjectExist(cAlbumObjectDraw.m_colCurlyBrace(Index), cAlbumObjectArray.CurlyBraceArray(Index, cnt1), Index, cnt1, "中括弧")
                shortMaxIndex = CShort(cAlbumObjectArray.CurlyBraceArray(Index, cnt1))
                For cnt2 = 1 To shortMaxIndex
                    colTarget = cAlbumObjectDraw.m_colCurlyBrace(Index)(CStr((cnt1 - 1) * 1000 + cnt2))
                    WriteObjectHeaderMarker(sw, Index, "中括弧")
                    WritecRectObjectData(sw, colTarget)
                    'UPGRADE_NOTE: オブジェクト colTarget をクリーンアップします。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
                    colTarget = Nothing
                Next
                '左大括弧
                Call CheckAutoShapeObjectExist(cAlbumObjectDraw.m_colLeftBracket(Index), cAlbumObjectArray.LeftBracketArray(Index, cnt1), Index, cnt1, "左大括弧")
                shortMaxIndex = CShort(cAlbumObjectArray.LeftBracketArray(Index, cnt1))
                For cnt2 = 1 To shortMaxIndex
                    colTarget = cAlbumObjectDraw.m_colLeftBracket(Index)(CStr((cnt1 - 1) * 1000 + cnt2))
                    WriteObjectHeaderMarker(sw, Index, "左大括弧")
                    WritecRectObjectData(sw, colTarget)
                    'UPGRADE_NOTE: オブジェクト colTarget をクリーンアップします。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
                    colTarget = Nothing
                Next
                '直線の保存
                Call CheckAutoShapeObjectExist(cAlbumObjectDraw.m_colLine(Index), cAlbumObjectArray.LineArray(Index, cnt1), Index, cnt1, "直線")
                shortMaxIndex = CShort(cAlbumObjectArray.LineArray(Index, cnt1))
                For cnt2 = 1 To shortMaxIndex
                    colTarget = cAlbumObjectDraw.m_colLine(Index)(CStr((cnt1 - 1) * 1000 + cnt2))
                    WriteObjectHeaderMarker(sw, Index, "直線")
                    ' Lines and arrows share WritecLineObjectData, so only the marker label
                    ' distinguishes a Line record from an Arrow record.
                    WritecLineObjectData(sw, colTarget)
                    'UPGRADE_NOTE: オブジェクト colTarget をクリーンアップします。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
                    colTarget = Nothing
                Next
                '矢印の保存
                Call CheckAutoShapeObjectExist(cAlbumObjectDraw.m_colArrow(Index), cAlbumObjectArray.ArrowArray(Index, cnt1), Index, cnt1, "矢印")
                shortMaxIndex = CShort(cAlbumObjectArray.ArrowArray(Index, cnt1))
                For cnt2 = 1 To shortMaxIndex
                    colTarget = cAlbumObjectDraw.m_colArrow(Index)(CStr((cnt1 - 1) * 1000 + cnt2))
                    WriteObjectHeaderMarker(sw, Index, "矢印")
                    WritecLineObjectData(sw, colTarget)
                    'UPGRADE_NOTE: オブジェクト colTarget をクリーンアップします。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
                    colTarget = Nothing
                Next
                '楕円の保存
                Call CheckAutoShapeObjectExist(cAlbumObjectDraw.m_colEllipse(Index), cAlbumObjectArray.EllipseArray(Index, cnt1), Index, cnt1, "楕円")
                shortMaxIndex = CShort(cAlbumObjectArray.EllipseArray(Index, cnt1))
                For cnt2 = 1 To shortMaxIndex
                    colTarget = cAlbumObjectDraw.m_colEllipse(Index)(CStr((cnt1 - 1) * 1000 + cnt2))
                    WriteObjectHeaderMarker(sw, Index, "楕円")
                    ' The ellipse layout differs from the rectangle layout: it adds PL, pt, pW and
                    ' pH, and it always writes rotation.
                    WritecEllipseObjectData(sw, colTarget)
                    'UPGRADE_NOTE: オブジェクト colTarget をクリーンアップします。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
                    colTarget = Nothing
                Next
                '縦テキストボックスの保存
                Call CheckAutoShapeObjectExist(cAlbumObjectDraw.m_colTateTextBox(Index), cAlbumObjectArray.TateTextBoxArray(Index, cnt1), Index, cnt1, "縦テキストボックス")
                shortMaxIndex = CShort(cAlbumObjectArray.TateTextBoxArray(Index, cnt1))
                For cnt2 = 1 To shortMaxIndex
                    colTarget = cAlbumObjectDraw.m_colTateTextBox(Index)(CStr((cnt1 - 1) * 1000 + cnt2))
                    WriteObjectHeaderMarker(sw, Index, "縦テキストボックス")
                    ' Tate and Yoko text boxes share one writer and differ in the file only by
                    ' their marker label and their position in the slot sequence.
                    WritecTextBoxObjectData(sw, colTarget)
                    'UPGRADE_NOTE: オブジェクト colTarget をクリーンアップします。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
                    colTarget = Nothing
                Next
                '横テキストボックスの保存
                Call CheckAutoShapeObjectExist(cAlbumObjectDraw.m_colYokoTextBox(Index), cAlbumObjectArray.YokoTextBoxArray(Index, cnt1), Index, cnt1, "横テキストボックス")
                shortMaxIndex = CShort(cAlbumObjectArray.YokoTextBoxArray(Index, cnt1))
                For cnt2 = 1 To shortMaxIndex
                    colTarget = cAlbumObjectDraw.m_colYokoTextBox(Index)(CStr((cnt1 - 1) * 1000 + cnt2))
                    WriteObjectHeaderMarker(sw, Index, "横テキストボックス")
                    WritecTextBoxObjectData(sw, colTarget)
                    'UPGRADE_NOTE: オブジェクト colTarget をクリーンアップします。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
                    colTarget = Nothing
                Next
                '画像の保存
                Call CheckAutoShapeObjectExist(cAlbumObjectDraw.m_colClipPic(Index), cAlbumObjectArray.ClipPicArray(Index, cnt1), Index, cnt1, "画像")
                shortMaxIndex = CShort(cAlbumObjectArray.ClipPicArray(Index, cnt1))
                For cnt2 = 1 To shortMaxIndex
                    colTarget = cAlbumObjectDraw.m_colClipPic(Index)(CStr((cnt1 - 1) * 1000 + cnt2))
                    WriteObjectHeaderMarker(sw, Index, "画像")
                    WritecClipPicObjectData(sw, colTarget)
                    'UPGRADE_WARNING: オブジェクト colTarget の参照によって、このデータ型へのすべての既定のメンバーのアクセスが有効になります。 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                    colTarget = Nothing
                Next
                '線吹き出しの保存
                Call CheckAutoShapeObjectExist(cAlbumObjectDraw.m_colLineBalloon(Index), cAlbumObjectArray.LineBalloonArray(Index, cnt1), Index, cnt1, "線吹き出し")
                shortMaxIndex = CShort(cAlbumObjectArray.LineBalloonArray(Index, cnt1))
                For cnt2 = 1 To shortMaxIndex
                    colTarget = cAlbumObjectDraw.m_colLineBalloon(Index)(CStr((cnt1 - 1) * 1000 + cnt2))
                    WriteObjectHeaderMarker(sw, Index, "線吹き出し")
                    WritecLineBalloonObjectData(sw, colTarget)
                    'UPGRADE_WARNING: オブジェクト colTarget の参照によって、このデータ型へのすべての既定のメンバーのアクセスが有効になります。 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                    colTarget = Nothing
                Next
                '多角形の保存
                Call CheckAutoShapeObjectExist(cAlbumObjectDraw.m_colPolygon(Index), cAlbumObjectArray.PolygonArray(Index, cnt1), Index, cnt1, "多角形")
                shortMaxIndex = CShort(cAlbumObjectArray.PolygonArray(Index, cnt1))
                For cnt2 = 1 To shortMaxIndex
                    colTarget = cAlbumObjectDraw.m_colPolygon(Index)(CStr((cnt1 - 1) * 1000 + cnt2))
                    WriteObjectHeaderMarker(sw, Index, "多角形")
                    WritecPolygonObjectData(sw, colTarget)
                    'UPGRADE_WARNING: オブジェクト colTarget の参照によって、このデータ型へのすべての既定のメンバーのアクセスが有効になります。 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                    colTarget = Nothing
                Next
                'グループの保存
                shortMaxIndex = CShort(cAlbumObjectArray.GroupArray(Index, cnt1))
                ' Group and Measure are not passed through CheckAutoShapeObjectExist; instead,
                ' each looked-up object is tested individually below.
                For cnt2 = 1 To shortMaxIndex
                    colTarget = cAlbumObjectDraw.m_colGroup(Index)(CStr((cnt1 - 1) * 1000 + cnt2))
                    ' If the lookup yields Nothing, MakeAutoShapeSaveErrorMessage receives the
                    ' slot, Index and label. No marker or record is written for that position, and
                    ' the loop goes on to the next key.
                    If colTarget Is Nothing = True Then
                        '#105 グループが取れない不具合 0020_ぬけ_0040.pmp4
                        MakeAutoShapeSaveErrorMessage(cnt1, Index, "グループ")
                    Else
                        WriteObjectHeaderMarker(sw, Index, "グループ")
                        WritecGroupObjectData(sw, colTarget)
                    End If
                    'UPGRADE_WARNING: オブジェクト colTarget の参照によって、このデータ型へのすべての既定のメンバーのアクセスが有効になります。 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                    colTarget = Nothing
                Next
                '寸法の保存
                shortMaxIndex = CShort(cAlbumObjectArray.MeasureArray(Index, cnt1))
                For cnt2 = 1 To shortMaxIndex
                    colTarget = cAlbumObjectDraw.m_colMeasure(Index)(CStr((cnt1 - 1) * 1000 + cnt2))
                    ' Measure objects follow the same Nothing handling as groups, reported under
                    ' their own label.
                    If colTarget Is Nothing = True Then
                        '#105 グループが取れない不具合 0020_ぬけ_0040.pmp4
                        MakeAutoShapeSaveErrorMessage(cnt1, Index, "寸法")
                    Else
                        WriteObjectHeaderMarker(sw, Index, "寸法")
                        WritecMeasureObjectData(sw, colTarget)
                    End If
                    'UPGRADE_WARNING: オブジェクト colTarget の参照によって、このデータ型へのすべての既定のメンバーのアクセスが有効になります。 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                    colTarget = Nothing
                Next
                'ポールの保存
                Call CheckAutoShapeObjectExist(cAlbumObjectDraw.m_colPole(Index), cAlbumObjectArray.PoleArray(Index, cnt1), Index, cnt1, "ポール")
                ' Pole, Lead and AddLine return to the CheckAutoShapeObjectExist pattern, with
                ' each found object passed straight to its writer without a Nothing test.
                shortMaxIndex = CShort(cAlbumObjectArray.PoleArray(Index, cnt1))
                For cnt2 = 1 To shortMaxIndex
                    colTarget = cAlbumObjectDraw.m_colPole(Index)(CStr((cnt1 - 1) * 1000 + cnt2))
                    WriteObjectHeaderMarker(sw, Index, "ポール")
                    WritecPoleObjectData(sw, colTarget)
                    'UPGRADE_WARNING: オブジェクト colTarget の参照によって、このデータ型へのすべての既定のメンバーのアクセスが有効になります。 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                    colTarget = Nothing
                Next
                '傾斜文字の保存
                Call CheckAutoShapeObjectExist(cAlbumObjectDraw.m_colLead(Index), cAlbumObjectArray.LeadArray(Index, cnt1), Index, cnt1, "傾斜文字")
                shortMaxIndex = CShort(cAlbumObjectArray.LeadArray(Index, cnt1))
                For cnt2 = 1 To shortMaxIndex
                    colTarget = cAlbumObjectDraw.m_colLead(Index)(CStr((cnt1 - 1) * 1000 + cnt2))
                    WriteObjectHeaderMarker(sw, Index, "傾斜文字")
                    WritecLeadObjectData(sw, colTarget)
                    'UPGRADE_WARNING: オブジェクト colTarget の参照によって、このデータ型へのすべての既定のメンバーのアクセスが有効になります。 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                    colTarget = Nothing
                Next
                '補助線の保存
                Call CheckAutoShapeObjectExist(cAlbumObjectDraw.m_colAddLine(Index), cAlbumObjectArray.AddLineArray(Index, cnt1), Index, cnt1, "補助線")
                shortMaxIndex = CShort(cAlbumObjectArray.AddLineArray(Index, cnt1))
                For cnt2 = 1 To shortMaxIndex
                    colTarget = cAlbumObjectDraw.m_colAddLine(Index)(CStr((cnt1 - 1) * 1000 + cnt2))
                    WriteObjectHeaderMarker(sw, Index, "補助線")
                    WritecAddLineObjectData(sw, colTarget)
                    'UPGRADE_WARNING: オブジェクト colTarget の参照によって、このデータ型へのすべての既定のメンバーのアクセスが有効になります。 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                    colTarget = Nothing
                Next
            Next

        End With
    End Sub

    'RichTextBoxという機能をつかって、Rtfとしてオブジェクトを扱う
    '保存フォーマットが変わるので、前に付けてフォーマットを識別する
    'シフトJIS以外の文字が含まれているかどうかしらべる
    Public Function CheckstrText(ByVal strText As String) As String
        'RichText形式に変更する
        Dim RichTextBoxEx1 As RichTextBoxEx

        'CheckShiftJISAndChangeでもCheckShiftJISでもよい
        If cCheckShiftJIF.CheckShiftJIS(strText) = False Then
            ' Text that fails the Shift JIS check is put into a temporary RichTextBoxEx and saved
            ' as its Rtf with strRichTextFormat in front. That prefix is what ChangeRichTextFormat
            ' looks for, so both functions must use the same constant.
            RichTextBoxEx1 = New RichTextBoxEx
            RichTextBoxEx1.Text = strText
            CheckstrText = strRichTextFormat & RichTextBoxEx1.Rtf
            ' The box exists only for this conversion and is disposed as soon as its Rtf has been
            ' read.
            RichTextBoxEx1.Dispose()
        Else
            ' Text that passes the check is stored unchanged, so plain entries and prefixed RTF
            ' entries can sit in the same file.
            CheckstrText = strText
        End If
    End Function

    'Rtf形式のstrTextをプレーンテキストに変更する
    'RichText形式であることの前についている予約語がなければもとのままで帰る
    Public Function ChangeRichTextFormat(ByVal strText As String) As String
        Dim RichTextBoxEx1 As RichTextBoxEx
        ' Only a string with the prefix at position 0 is treated as RTF; a prefix found later in
        ' the text leaves the string as plain text.
        If strText.IndexOf(strRichTextFormat) = 0 Then 'RichText形式
            RichTextBoxEx1 = New RichTextBoxEx
            ' The prefix is cut off so that Rtf receives exactly the string RichTextBoxEx produced
            ' in CheckstrText.
            strText = strText.Substring(strRichTextFormat.Length)
            RichTextBoxEx1.Rtf = strText
            ' Reading Text back gives the plain characters, so the formatting carried by the RTF
            ' is dropped and only the text is returned.
            ChangeRichTextFormat = RichTextBoxEx1.Text
            RichTextBoxEx1.Dispose()
        Else 'プレーンテキスト
            ChangeRichTextFormat = strText

        End If
    End Function

    ''' <summary>
    ''' Writes one rectangle-style record in this order: points and TX2, colour and pen indices,
    ''' text block, font block, layout and grouping data, then the fields governed by
    ''' m_FlagExcludeFromSave. Each value goes through CStr onto its own line, so numbers and flags
    ''' appear in their string forms and must be read back in this order.
    ''' </summary>
    Private Sub WritecRectObjectData(ByVal sw As System.IO.StreamWriter, _
                ByVal cObject As cRect)
        Dim cnt As Integer
        Dim cCopy As cRect
        cCopy = cObject

        '保存する変数は cRect のプロパティ変数と同じにすべて保存するもの
        sw.WriteLine(CStr(cCopy.PX1))      '始点Ｘ座標
        sw.WriteLine(CStr(cCopy.PY1))     '始点Ｙ座標
        sw.WriteLine(CStr(cCopy.PX2))     '終点Ｘ座標
        sw.WriteLine(CStr(cCopy.PY2))     '終点Ｙ座標
        sw.WriteLine(CStr(cCopy.TX2))    '角のＸ値
        sw.WriteLine(CStr(cCopy.BackColorIndex))    '内部の色
        sw.WriteLine(CStr(cCopy.LineColorIndex))      '線の色
        sw.WriteLine(CStr(cCopy.LineWeightIndex))     '線の幅
        ' Enums such as PenStyle are written as their integer value through CInt, so the file
        ' holds numbers, not member names.
        sw.WriteLine(CStr(CInt(cCopy.PenStyle)))     '線の形
        'UPGRADE_WARNING: オブジェクト sw.WriteLine の場合、Sub NewLine がコントロール sw と同じ名前を使用しているため 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3C924CDC-C6A9-474B-9FE2-D8A43E3914C4"' をクリックして新しい動作を確認してください。
        sw.WriteLine(CStr(cCopy.FlagTextBoxShow))      'テキストボックス表示フラグ
        ' The text goes through CheckstrText so that characters outside Shift JIS are kept as RTF.
        ' Because the text may contain line breaks, the strSeparatorNew line written after it
        ' marks where the text ends.
        sw.WriteLine(CheckstrText(cCopy.strText))      'テキスト
        'UPGRADE_WARNING: オブジェクト sw.WriteLine の場合、Sub NewLine がコントロール sw と同じ名前を使用しているため 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3C924CDC-C6A9-474B-9FE2-D8A43E3914C4"' をクリックして新しい動作を確認してください。
        sw.WriteLine(strSeparatorNew)

        ' The font settings follow the separator as a block of seven lines, with both alignments
        ' written as integers.
        sw.WriteLine(CStr(cCopy.RectFontName))        'フォント
        sw.WriteLine(CStr(cCopy.RectFontBold))         'フォントのボールドタイプ
        sw.WriteLine(CStr(cCopy.RectFontSize))     'フォントサイズ
        sw.WriteLine(CStr(cCopy.RectFontColorIndex))      '文字列の色
        sw.WriteLine(CStr(CInt(cCopy.RectAlignH)))         '文字列の左右の位置
        sw.WriteLine(CStr(CInt(cCopy.RectAlignV)))          '文字列の上下の位置
        sw.WriteLine(CStr(cCopy.RectULine))         'アンダーライン

        sw.WriteLine(CStr(cCopy.AutoSize))     'オートサイズフラグ
        sw.WriteLine(CStr(cCopy.Zorder))      'ツールバーボタンのインデックス
        sw.WriteLine(CStr(CInt(cCopy.Orientation))) 'オブジェクトの配置
        sw.WriteLine(CStr(cCopy.FlagGrouped))      　　　         'グルーピングされたオブジェクトか否かのフラグ
        ' MaxIndex is written first, and the loop then writes entries 0 through MaxIndex, which is
        ' MaxIndex + 1 lines; with MaxIndex 2, a reader must take three group numbers.
        sw.WriteLine(CStr(cCopy.MaxIndex))        'グルーピングされたオブジェクトのインターナル保持数
        For cnt = 0 To cCopy.MaxIndex
            sw.WriteLine(CStr(cCopy.GetGroupObjNum(cnt)))     'テキストボックスにグルーピングされたオブジェクト配列番号
        Next

        sw.WriteLine(CStr(cCopy.FlagBKBoard))     　         '白枠表示フラグ

        'Ver2.7.0追加
        '改ページには保存しない
        'UPGRADE_WARNING: m_FlagExcludeFromSave の下限が 0 から 1 に変更されました。 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AFF5-4085-B529-508CFF10CE9B"' をクリックしてください。
        If m_FlagExcludeFromSave(0) = False Then
            ' When m_FlagExcludeFromSave(0) is set, these two fields are left out and the record
            ' is two lines shorter, so a loader must know which setting was used.
            sw.WriteLine(CStr(cCopy.FlagAlphaBlend))
            sw.WriteLine(CStr(cCopy.FlagSameWidthAndheight))
        End If

        'コピーのみ対象
        'UPGRADE_WARNING: m_FlagExcludeFromSave の下限が 0 から 1 に変更されました。 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AFF5-4085-B529-508CFF10CE9B"' をクリックしてください。
        If m_FlagExcludeFromSave(1) = False Then
            ' When m_FlagExcludeFromSave(1) is set, both AlphaBlendPercent and rotation are
            ' omitted; unlike in the ellipse writer, rotation here depends on this flag. The two
            ' flags are independent, so a rectangle record ends with zero, two or four of these
            ' lines.
            sw.WriteLine(CStr(cCopy.AlphaBlendPercent))
            'Ver2.7.1追加
            sw.WriteLine(CStr(cCopy.rotation))
        End If

        cCopy = Nothing
    End Sub

    ''' <summary>
    ''' Ellipse record. It has the same leading points and TX2 as a rectangle, followed by PL, pt,
    ''' pW and pH. It then has the same colour, text, font and grouping blocks, an unconditional
    ''' rotation line, and the fields that depend on m_FlagExcludeFromSave.
    ''' </summary>
    Private Sub WritecEllipseObjectData(ByVal sw As System.IO.StreamWriter, _
                    ByVal cObject As cEllipse)
        Dim cnt As Integer
        Dim cCopy As cEllipse
        cCopy = cObject

        sw.WriteLine(CStr(cCopy.PX1))     '左上始点Ｘ座標
        sw.WriteLine(CStr(cCopy.PY1))     '左上始点Ｙ座標
        sw.WriteLine(CStr(cCopy.PX2))     '終点Ｘ座標
        sw.WriteLine(CStr(cCopy.PY2))     '終点Ｙ座標
        sw.WriteLine(CStr(cCopy.TX2))    '角のＸ値


        ' These four values sit between TX2 and the colour indices. Every later field is therefore
        ' four lines further down than in a rectangle record, so the two layouts cannot be read by
        ' the same routine.
        sw.WriteLine(CStr(cCopy.PL))     '文字列の左右の位置
        sw.WriteLine(CStr(cCopy.pt))     '文字列の上下の位置
        sw.WriteLine(CStr(cCopy.pW))    '長さ
        sw.WriteLine(CStr(cCopy.pH))  '高さ

        sw.WriteLine(CStr(cCopy.BackColorIndex))     '内部の色
        sw.WriteLine(CStr(cCopy.LineColorIndex))     '線の色
        sw.WriteLine(CStr(cCopy.LineWeightIndex))      '線の幅
        sw.WriteLine(CStr(CInt(cCopy.PenStyle)))            '線の形
        'UPGRADE_WARNING: オブジェクト sw.WriteLine の場合、Sub NewLine がコントロール sw と同じ名前を使用しているため 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3C924CDC-C6A9-474B-9FE2-D8A43E3914C4"' をクリックして新しい動作を確認してください。
        sw.WriteLine(CStr(cCopy.FlagTextBoxShow))      'テキストボックス表示フラグ
        'UPGRADE_WARNING: オブジェクト sw.WriteLine の場合、Sub NewLine がコントロール sw と同じ名前を使用しているため 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3C924CDC-C6A9-474B-9FE2-D8A43E3914C4"' をクリックして新しい動作を確認してください。
        sw.WriteLine(CheckstrText(cCopy.strText))      'テキスト
        'UPGRADE_WARNING: オブジェクト sw.WriteLine の場合、Sub NewLine がコントロール sw と同じ名前を使用しているため 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3C924CDC-C6A9-474B-9FE2-D8A43E3914C4"' をクリックして新しい動作を確認してください。
        sw.WriteLine(strSeparatorNew)

        sw.WriteLine(CStr(cCopy.RectFontName))        'フォント
        sw.WriteLine(CStr(cCopy.RectFontBold))        'フォントのボールドタイプ
        sw.WriteLine(CStr(cCopy.RectFontSize))        'フォントサイズ
        sw.WriteLine(CStr(cCopy.RectFontColorIndex))      '文字列の色
        sw.WriteLine(CStr(CInt(cCopy.RectAlignH)))           '文字列の左右の位置
        sw.WriteLine(CStr(CInt(cCopy.RectAlignV)))          '文字列の上下の位置
        sw.WriteLine(CStr(cCopy.RectULine))         'アンダーライン


        sw.WriteLine(CStr(cCopy.AutoSize))     'オートサイズフラグ
        sw.WriteLine(CStr(cCopy.Zorder))      'ツールバーボタンのインデックス
        sw.WriteLine(CStr(CInt(cCopy.Orientation)))
        sw.WriteLine(CStr(cCopy.FlagGrouped))       'テキストボックスにオブジェクトがグルーピングされているか否かのフラグ
        sw.WriteLine(CStr(cCopy.MaxIndex))          'テキストボックスにグルーピングされているオブジェクト数
        ' As in the rectangle writer, MaxIndex + 1 group numbers follow the MaxIndex line.
        For cnt = 0 To cCopy.MaxIndex
            sw.WriteLine(CStr(cCopy.GetGroupObjNum(cnt)))        'テキストボックスにグルーピングされたオブジェクト配列番号
        Next

        sw.WriteLine(CStr(cCopy.FlagBKBoard))       '白枠表示フラグ

        'Ver2.6.8追加
        sw.WriteLine(CStr(cCopy.rotation))

        'Ver2.7.0追加
        '改ページには保存しない
        'UPGRADE_WARNING: m_FlagExcludeFromSave の下限が 0 から 1 に変更されました。 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AFF5-4085-B529-508CFF10CE9B"' をクリックしてください。
        If m_FlagExcludeFromSave(0) = False Then
            ' Here the flag-dependent part comes after the always-written rotation line;
            ' m_FlagExcludeFromSave(0) drops FlagAlphaBlend and FlagSameWidthAndheight.
            sw.WriteLine(CStr(cCopy.FlagAlphaBlend))
            sw.WriteLine(CStr(cCopy.FlagSameWidthAndheight))
        End If
        'コピーのみ対象
        'UPGRADE_WARNING: m_FlagExcludeFromSave の下限が 0 から 1 に変更されました。 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AFF5-4085-B529-508CFF10CE9B"' をクリックしてください。
        If m_FlagExcludeFromSave(1) = False Then
            ' Only AlphaBlendPercent depends on m_FlagExcludeFromSave(1), so an ellipse record
            ' ends with zero, one, two or three flag-dependent lines.
            sw.WriteLine(CStr(cCopy.AlphaBlendPercent))
        End If

        cCopy = Nothing
    End Sub

    ''' <summary>
    ''' Line record: two end points, pen settings, both arrowheads, Zorder and grouping numbers,
    ''' measure data, then colour and font values. It has no text and no separator line, and nothing
    ''' in it depends on m_FlagExcludeFromSave, so its length varies only with MaxIndex.
    ''' </summary>
    Private Sub WritecLineObjectData(ByVal sw As System.IO.StreamWriter, _
                        ByVal cObject As cLine)
        Dim cnt As Integer
        Dim cCopy As cLine
        cCopy = cObject

        sw.WriteLine(CStr(cCopy.PX1))     '線始点Ｘ座標
        sw.WriteLine(CStr(cCopy.PY1))     '線始点Ｙ座標
        sw.WriteLine(CStr(cCopy.PX2))     '線終点Ｘ座標
        sw.WriteLine(CStr(cCopy.PY2))     '線終点Ｙ座標

        sw.WriteLine(CStr(cCopy.LineColorIndex))     '線の色
        sw.WriteLine(CStr(cCopy.LineWeightIndex))     '線の幅
        sw.WriteLine(CStr(CInt(cCopy.PenStyle)))     '線のスタイル
        ' The arrowhead style and size for each end are written as integers, begin pair first.
        ' Plain lines and arrows both carry these four lines.
        sw.WriteLine(CStr(CInt(cCopy.BeginArrowHeadStyle)))  '矢印種類
        sw.WriteLine(CStr(CInt(cCopy.BeginArrowHeadSize)))   '矢印サイズ
        sw.WriteLine(CStr(CInt(cCopy.EndArrowHeadStyle)))  '矢印種類
        sw.WriteLine(CStr(CInt(cCopy.EndArrowHeadSize)))   '矢印サイズ

        sw.WriteLine(CStr(cCopy.Zorder))      'ツールバーボタンのインデックス
        sw.WriteLine(CStr(cCopy.FlagGrouped))       'テキストボックスにオブジェクトがグルーピングされているか否かのフラグ
        sw.WriteLine(CStr(cCopy.MaxIndex))          'テキストボックスにグルーピングされているオブジェクト数
        ' Entries 0 through MaxIndex are written, so there is one more group number than the value
        ' on the preceding line.
        For cnt = 0 To cCopy.MaxIndex
            sw.WriteLine(CStr(cCopy.GetGroupObjNum(cnt)))        'テキストボックスにグルーピングされたオブジェクト配列番号
        Next
        ' MeasureObjNum is written whatever FlagMeasured holds, so these two lines are always
        ' present.
        sw.WriteLine(CStr(cCopy.FlagMeasured))     '測定データ保存済フラグ
        sw.WriteLine(CStr(cCopy.MeasureObjNum))    '測定データオブジェクト配列番号

        ' In this layout the colour and font fields come after the grouping and measure data,
        ' whereas the rectangle layout places fonts after the text. This block has no alignment or
        ' underline lines.
        sw.WriteLine(CStr(cCopy.BackColorIndex))    '文字列の色
        sw.WriteLine(CStr(cCopy.RectFontName))        'フォント
        sw.WriteLine(CStr(cCopy.RectFontBold))        'フォントのボールドタイプ
        sw.WriteLine(CStr(cCopy.RectFontSize))        'フォントサイズ
        sw.WriteLine(CStr(cCopy.RectFontColorIndex))     '線の色
        sw.WriteLine(CStr(cCopy.FlagBKBoard))       '白枠表示フラグ

        cCopy = Nothing
    End Sub

#End Region

End Module
End Namespace

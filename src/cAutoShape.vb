' Takes and replays a snapshot of every auto-shape kind on two indexed slots, 0 and 1, for the
' redo/undo machinery. ReserveAsReDoUnDoAutoShape first resets the private snapshot tables with
' InitializeRedoUndoObject. It then deep-copies each live shape collection through
' RestoreAutoShape and records the selection arrays and the selected picture index.
' SetFromReDoUnDoAutoShape goes the other way: it asks the open editing form to delete and release
' its live shapes, copies the snapshot back with SetAutoShape, rebuilds the selection through a
' pair of local arrays, and redraws. DeleteReDoUnDoAutoShape empties the snapshot and releases the
' native picture handles held by ClipPic entries. Every table uses the 1-based string keys "1" to
' "n", with n kept in a parallel count array, so a count and its table are always written in the
' same step.
Namespace FreePhotomasterPro.NET
''' <summary>
''' Holds one snapshot: each of the seventeen shape kinds has a Hashtable array and an Integer count
''' array, both indexed by slot 0 or 1. The field initializers leave the table arrays zero-length
''' and the count arrays Nothing, so InitializeRedoUndoObject must size them before any method
''' indexes them.
''' </summary>
Public Class cAutoShape
    ''' <summary>
    ''' Records the tmpReDoUnDoIndex handed to the most recent ReserveAsReDoUnDoAutoShape call.
    ''' </summary>
    Private emReDoUnDoIndex As Integer

    'やり直し・取り消し用自動図形オブジェクトコレクション
    Private ReDoUnDocolYokoTextBox() As Hashtable = New Hashtable() {}
    Private ReDoUnDocolTateTextBox() As Hashtable = New Hashtable() {}
    Private ReDoUnDocolArrow() As Hashtable = New Hashtable() {}
    Private ReDoUnDocolEllipse() As Hashtable = New Hashtable() {}
    Private ReDoUnDocolRect() As Hashtable = New Hashtable() {}
    Private ReDoUnDocolLine() As Hashtable = New Hashtable() {}
    Private ReDoUnDocolBrackets() As Hashtable = New Hashtable() {}
    Private ReDoUnDocolCurlyBrace() As Hashtable = New Hashtable() {}
    Private ReDoUnDocolLeftBracket() As Hashtable = New Hashtable() {}
    Private ReDoUnDocolClipPic() As Hashtable = New Hashtable() {}
    Private ReDoUnDocolLineBalloon() As Hashtable = New Hashtable() {}
    Private ReDoUnDocolPolygon() As Hashtable = New Hashtable() {}
    Private ReDoUnDocolPole() As Hashtable = New Hashtable() {}
    Private ReDoUnDocolGroup() As Hashtable = New Hashtable() {}
    Private ReDoUnDocolMeasure() As Hashtable = New Hashtable() {}
    Private ReDoUnDocolLead() As Hashtable = New Hashtable() {}
    Private ReDoUnDocolAddLine() As Hashtable = New Hashtable() {}

    ''' <summary>
    ''' Entry count per slot for the matching table; RestoreAutoShape, SetAutoShape and the ClipPic
    ''' release loop all use it as the upper bound when reading keys "1" to count, so it must match
    ''' the number of entries added to that table.
    ''' </summary>
    Private ReDoUnDoYokoTextBoxNum() As Integer
    Private ReDoUnDoTateTextBoxNum() As Integer
    Private ReDoUnDoArrowNum() As Integer
    Private ReDoUnDoEllipseNum() As Integer
    Private ReDoUnDoRectNum() As Integer
    Private ReDoUnDoLineNum() As Integer
    Private ReDoUnDoBracketsNum() As Integer
    Private ReDoUnDoCurlyBraceNum() As Integer
    Private ReDoUnDoLeftBracketNum() As Integer
    Private ReDoUnDoClipPicNum() As Integer
    Private ReDoUnDoLineBalloonNum() As Integer
    Private ReDoUnDoPolygonNum() As Integer
    Private ReDoUnDoPoleNum() As Integer
    Private ReDoUnDoGroupNum() As Integer
    Private ReDoUnDoMeasureNum() As Integer
    Private ReDoUnDoLeadNum() As Integer
    Private ReDoUnDoAddLineNum() As Integer

    ''' <summary>
    ''' Selection part of the snapshot. The live SelectedObjectClass is a two-row array indexed
    ''' (row, item); it is split into ReDoUndoSelectedObjectClass0 (row 0) and
    ''' ReDoUndoSelectedObjectClass1 (row 1), which are always sized together. A value of Nothing
    ''' means that part was empty when the snapshot was taken.
    ''' </summary>
    Private ReDoUnDoFlagGroupSelected() As Boolean
    Private ReDoUnDoFlagMeasureSelected() As Boolean
    Private ReDoUndoSelectedObjectClass0() As Integer
    Private ReDoUndoSelectedObjectClass1() As Integer
    ''' <summary>
    ''' Which picture was selected at snapshot time; SetFromReDoUnDoAutoShape compares it with 0 to
    ''' decide on which picture the selection is drawn.
    ''' </summary>
    Private ReDoUnDoSelectedPicIndex As Integer

    ''' <summary>
    ''' Captures the current live state into this object. InitializeRedoUndoObject must run first,
    ''' because RestoreAutoShape only calls Add, and Hashtable.Add throws on a key that already
    ''' exists from an earlier snapshot.
    ''' </summary>
    Public Sub ReserveAsReDoUnDoAutoShape(ByVal tmpReDoUnDoIndex As Integer)
        Dim i As Integer
        Dim imin As Integer

        Try
            'やり直し・取り消し用番号保存
            emReDoUnDoIndex = tmpReDoUnDoIndex

            '初期化
            InitializeRedoUndoObject()

            '自動図形を複写
            RestoreAutoShape(0)
            ' Both slots are captured in turn; each call reads and writes only the slot given as
            ' its argument.
            RestoreAutoShape(1)

            'セレクトオブジェクト
            If mObjectCommon.SelectedObjectClass IsNot Nothing Then
                ' The upper bound of dimension 1 (the item axis) sizes both row arrays. For
                ' example, three selected items give an upper bound of 2, so both arrays get
                ' length 3, with (0, i) going to the first and (1, i) to the second.
                ReDim Preserve ReDoUndoSelectedObjectClass0(cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1))
                ReDim Preserve ReDoUndoSelectedObjectClass1(cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1))
                For i = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
                    ReDoUndoSelectedObjectClass0(i) = mObjectCommon.SelectedObjectClass(0, i)
                    ReDoUndoSelectedObjectClass1(i) = mObjectCommon.SelectedObjectClass(1, i)
                Next
            Else
                ' Storing Nothing here causes the replay to skip this part.
                ' RestoreSelectedObject_GroupSelected_MeasureSelected leaves its local Nothing,
                ' and the Set step then writes no selection.
                ReDoUndoSelectedObjectClass0 = Nothing
                ReDoUndoSelectedObjectClass1 = Nothing
            End If

            'グループオブジェクト
            If cDrawPicture.GetUbound(mGroupObject.m_FlagGroupSelected, 0) >= 0 Then
                ReDim Preserve ReDoUnDoFlagGroupSelected(cDrawPicture.GetUbound(mGroupObject.m_FlagGroupSelected, 0))
                For i = 0 To cDrawPicture.GetUbound(mGroupObject.m_FlagGroupSelected, 0)
                    ReDoUnDoFlagGroupSelected(i) = mGroupObject.m_FlagGroupSelected(i)
                Next
            Else
                ReDoUnDoFlagGroupSelected = Nothing
            End If

            'メジャーオブジェクト
            If cDrawPicture.GetUbound(mMeasureObject.m_FlagMeasureSelected, 0) >= 0 Then
                ReDim Preserve ReDoUnDoFlagMeasureSelected(cDrawPicture.GetUbound(mMeasureObject.m_FlagMeasureSelected, 0))
                For i = 0 To cDrawPicture.GetUbound(mMeasureObject.m_FlagMeasureSelected, 0)
                    ReDoUnDoFlagMeasureSelected(i) = mMeasureObject.m_FlagMeasureSelected(i)
                Next
            Else
                ReDoUnDoFlagMeasureSelected = Nothing
            End If

            'コメント入力の場合
            If cAlbum1.IsFormShown("CommentInfo") Then
                ' imin is an Integer local and starts at 0 in VB. It stays 0 when neither form is
                ' open and is set to 0 for the thumbnail editor, whose replay redraws only
                ' PicView.
                imin = CommentInfo.GetSelectedIndex()
            ElseIf cAlbum1.IsFormShown("frmThumbNailPicEdit") Then
                imin = 0
            End If

            'pictureBox index
            ReDoUnDoSelectedPicIndex = imin
        Catch ex As Exception
            ' Errors are reported in a message box and not rethrown. A failure part-way through
            ' leaves the snapshot partly filled, and the caller sees no exception.
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub
    ''' <summary>
    ''' Sizes every table array and count array to the two slots 0 and 1 and gives each slot an
    ''' empty table. Must run before RestoreAutoShape, whose Add calls need empty tables.
    ''' </summary>
    Public Sub InitializeRedoUndoObject()
        Dim i As Integer
        Dim cutCollection0 As Object = Nothing
        Dim cutCollection1 As Object = Nothing

        'やり直してる時のReDoUndoコレクション・オブジェクト初期化
        '図形Collection
        ReDim ReDoUnDocolYokoTextBox(1)
        ReDim ReDoUnDocolTateTextBox(1)
        ReDim ReDoUnDocolArrow(1)
        ReDim ReDoUnDocolEllipse(1)
        ReDim ReDoUnDocolRect(1)
        ReDim ReDoUnDocolLine(1)
        ReDim ReDoUnDocolBrackets(1)
        ReDim ReDoUnDocolCurlyBrace(1)
        ReDim ReDoUnDocolLeftBracket(1)
        ReDim ReDoUnDocolClipPic(1)
        ReDim ReDoUnDocolLineBalloon(1)
        ReDim ReDoUnDocolPolygon(1)
        ReDim ReDoUnDocolPole(1)
        ReDim ReDoUnDocolGroup(1)
        ReDim ReDoUnDocolMeasure(1)
        ReDim ReDoUnDocolLead(1)
        ReDim ReDoUnDocolAddLine(1)

        ' The new count arrays start at 0 in both slots, so a slot that RestoreAutoShape never
        ' fills reads as empty.
        ReDim ReDoUnDoYokoTextBoxNum(1)
        ReDim ReDoUnDoTateTextBoxNum(1)
        ReDim ReDoUnDoArrowNum(1)
        ReDim ReDoUnDoEllipseNum(1)
        ReDim ReDoUnDoRectNum(1)
        ReDim ReDoUnDoLineNum(1)
        ReDim ReDoUnDoBracketsNum(1)
        ReDim ReDoUnDoCurlyBraceNum(1)
        ReDim ReDoUnDoLeftBracketNum(1)
        ReDim ReDoUnDoClipPicNum(1)
        ReDim ReDoUnDoLineBalloonNum(1)
        ReDim ReDoUnDoPolygonNum(1)
        ReDim ReDoUnDoPoleNum(1)
        ReDim ReDoUnDoGroupNum(1)
        ReDim ReDoUnDoMeasureNum(1)
        ReDim ReDoUnDoLeadNum(1)
        ReDim ReDoUnDoAddLineNum(1)
        'やり直してる時のReDoUndoコレクション・オブジェクト初期化
        For i = 0 To 1
            If ReDoUnDocolYokoTextBox(i) Is Nothing Then
                ReDoUnDocolYokoTextBox(i) = New Hashtable
            Else
                ReDoUnDocolYokoTextBox(i).Clear()
            End If
            If ReDoUnDocolTateTextBox(i) Is Nothing Then
                ReDoUnDocolTateTextBox(i) = New Hashtable
            Else
                ReDoUnDocolTateTextBox(i).Clear()
            End If
            If ReDoUnDocolArrow(i) Is Nothing Then
                ReDoUnDocolArrow(i) = New Hashtable
            Else
                ReDoUnDocolArrow(i).Clear()
            End If
            If ReDoUnDocolEllipse(i) Is Nothing Then
                ReDoUnDocolEllipse(i) = New Hashtable
            Else
                ReDoUnDocolEllipse(i).Clear()
            End If
            If ReDoUnDocolRect(i) Is Nothing Then
                ReDoUnDocolRect(i) = New Hashtable
            Else
                ReDoUnDocolRect(i).Clear()
            End If
            If ReDoUnDocolLine(i) Is Nothing Then
                ReDoUnDocolLine(i) = New Hashtable
            Else
                ReDoUnDocolLine(i).Clear()
            End If
            If ReDoUnDocolBrackets(i) Is Nothing Then
                ReDoUnDocolBrackets(i) = New Hashtable
            Else
                ReDoUnDocolBrackets(i).Clear()
            End If
            If ReDoUnDocolCurlyBrace(i) Is Nothing Then
                ReDoUnDocolCurlyBrace(i) = New Hashtable
            Else
                ReDoUnDocolCurlyBrace(i).Clear()
            End If
            If ReDoUnDocolLeftBracket(i) Is Nothing Then
                ReDoUnDocolLeftBracket(i) = New Hashtable
            Else
                ReDoUnDocolLeftBracket(i).Clear()
            End If
            If ReDoUnDocolClipPic(i) Is Nothing Then
                ReDoUnDocolClipPic(i) = New Hashtable
            Else
                ReDoUnDocolClipPic(i).Clear()
            End If
            If ReDoUnDocolLineBalloon(i) Is Nothing Then
                ReDoUnDocolLineBalloon(i) = New Hashtable
            Else
                ReDoUnDocolLineBalloon(i).Clear()
            End If
            If ReDoUnDocolPolygon(i) Is Nothing Then
                ReDoUnDocolPolygon(i) = New Hashtable
            Else
                ReDoUnDocolPolygon(i).Clear()
            End If
            If ReDoUnDocolPole(i) Is Nothing Then
                ReDoUnDocolPole(i) = New Hashtable
            Else
                ReDoUnDocolPole(i).Clear()
            End If
            If ReDoUnDocolGroup(i) Is Nothing Then
                ReDoUnDocolGroup(i) = New Hashtable
            Else
                ReDoUnDocolGroup(i).Clear()
            End If
            If ReDoUnDocolMeasure(i) Is Nothing Then
                ReDoUnDocolMeasure(i) = New Hashtable
            Else
                ReDoUnDocolMeasure(i).Clear()
            End If
            If ReDoUnDocolLead(i) Is Nothing Then
                ReDoUnDocolLead(i) = New Hashtable
            Else
                ReDoUnDocolLead(i).Clear()
            End If
            If ReDoUnDocolAddLine(i) Is Nothing Then
                ReDoUnDocolAddLine(i) = New Hashtable
            Else
                ReDoUnDocolAddLine(i).Clear()
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Copies the live shapes of one slot into the snapshot tables. For each kind it reads the live
    ''' count, stores it, and then, for keys "1" to count, creates a new instance that the matching
    ''' cAlbumObjectArray copy routine fills, so the snapshot holds its own instances rather than
    ''' the live ones. For example, with YokoTextBoxNum(1) = 2, the entries under keys "1" and "2"
    ''' of colYokoTextBox(1) are copied and ReDoUnDoYokoTextBoxNum(1) becomes 2. The target tables
    ''' for the slot must be empty, as InitializeRedoUndoObject leaves them.
    ''' </summary>
    Public Sub RestoreAutoShape(ByVal Index As Integer)
        Dim i As Integer
        Dim cutCollection0 As Object = Nothing
        Dim copiedNum As Integer
        Dim cpCollection0 As Object = Nothing

        'コレクションコピー
        'YokoTextBox
        copiedNum = mYokoTextBoxObject.YokoTextBoxNum(Index)
        ReDoUnDoYokoTextBoxNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            ' Keys are the 1-based strings CStr(i + 1), so the loop index 0 reads key "1"; the
            ' live collections must use the same scheme.
            cpCollection0 = mYokoTextBoxObject.colYokoTextBox(Index).Item(CStr(i + 1))
            ' Horizontal and vertical text boxes share the cTextBox type and the cTextBoxCopy
            ' routine.
            cutCollection0 = New cTextBox
            cAlbumObjectArray.cTextBoxCopy(cpCollection0, cutCollection0)
            ReDoUnDocolYokoTextBox(Index).Add(CStr(i + 1), cutCollection0)
            cutCollection0 = Nothing
            cpCollection0 = Nothing
        Next i
        '横書き吹き出し
        copiedNum = mLineBalloonObject.LineBalloonNum(Index)
        ReDoUnDoLineBalloonNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = mLineBalloonObject.colLineBalloon(Index).Item(CStr(i + 1))
            cutCollection0 = New cLineBalloon
            cAlbumObjectArray.cLineBalloonCopy(cpCollection0, cutCollection0)
            ReDoUnDocolLineBalloon(Index).Add(CStr(i + 1), cutCollection0)
            cutCollection0 = Nothing
            cpCollection0 = Nothing
        Next i
        'TateTextBox
        copiedNum = mTateTextBoxObject.TateTextBoxNum(Index)
        ReDoUnDoTateTextBoxNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = mTateTextBoxObject.colTateTextBox(Index).Item(CStr(i + 1))
            cutCollection0 = New cTextBox
            cAlbumObjectArray.cTextBoxCopy(cpCollection0, cutCollection0)
            ReDoUnDocolTateTextBox(Index).Add(CStr(i + 1), cutCollection0)
            cutCollection0 = Nothing
            cpCollection0 = Nothing
        Next i
        'Arrow
        copiedNum = mArrowObject.ArrowNum(Index)
        ReDoUnDoArrowNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = mArrowObject.colArrow(Index).Item(CStr(i + 1))
            ' Arrows are stored as cLine and copied with cLineCopy, as are Line and AddLine.
            cutCollection0 = New cLine
            cAlbumObjectArray.cLineCopy(cpCollection0, cutCollection0)
            ReDoUnDocolArrow(Index).Add(CStr(i + 1), cutCollection0)
            cutCollection0 = Nothing
            cpCollection0 = Nothing
        Next i
        'Ellipse
        copiedNum = mEllipseObject.EllipseNum(Index)
        ReDoUnDoEllipseNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = mEllipseObject.colEllipse(Index).Item(CStr(i + 1))
            cutCollection0 = New cEllipse
            cAlbumObjectArray.cEllipseCopy(cpCollection0, cutCollection0)
            ReDoUnDocolEllipse(Index).Add(CStr(i + 1), cutCollection0)
            cutCollection0 = Nothing
            cpCollection0 = Nothing
        Next i
        'Rect
        copiedNum = mRectObject.RectNum(Index)
        ReDoUnDoRectNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = mRectObject.colRect(Index).Item(CStr(i + 1))
            cutCollection0 = New cRect
            cAlbumObjectArray.cRectCopy(cpCollection0, cutCollection0)
            ReDoUnDocolRect(Index).Add(CStr(i + 1), cutCollection0)
            cutCollection0 = Nothing
            cpCollection0 = Nothing
        Next i
        'Line
        copiedNum = mLineObject.LineNum(Index)
        ReDoUnDoLineNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = mLineObject.colLine(Index).Item(CStr(i + 1))
            cutCollection0 = New cLine
            cAlbumObjectArray.cLineCopy(cpCollection0, cutCollection0)
            ReDoUnDocolLine(Index).Add(CStr(i + 1), cutCollection0)
            cutCollection0 = Nothing
        Next i
        'Brackets
        copiedNum = mBracketsObject.BracketsNum(Index)
        ReDoUnDoBracketsNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = mBracketsObject.colBrackets(Index).Item(CStr(i + 1))
            ' Brackets, curly braces and left brackets are stored as cRect and copied with
            ' cRectCopy, the same as Rect.
            cutCollection0 = New cRect
            cAlbumObjectArray.cRectCopy(cpCollection0, cutCollection0)
            ReDoUnDocolBrackets(Index).Add(CStr(i + 1), cutCollection0)
            cutCollection0 = Nothing
            cpCollection0 = Nothing
        Next i
        'CurlyBrace
        copiedNum = mCurlyBraceObject.CurlyBraceNum(Index)
        ReDoUnDoCurlyBraceNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = mCurlyBraceObject.colCurlyBrace(Index).Item(CStr(i + 1))
            cutCollection0 = New cRect
            cAlbumObjectArray.cRectCopy(cpCollection0, cutCollection0)
            ReDoUnDocolCurlyBrace(Index).Add(CStr(i + 1), cutCollection0)
            cutCollection0 = Nothing
            cpCollection0 = Nothing
        Next i
        'LeftBracket
        copiedNum = mLeftBracketObject.LeftBracketNum(Index)
        ReDoUnDoLeftBracketNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = mLeftBracketObject.colLeftBracket(Index).Item(CStr(i + 1))
            cutCollection0 = New cRect
            cAlbumObjectArray.cRectCopy(cpCollection0, cutCollection0)
            ReDoUnDocolLeftBracket(Index).Add(CStr(i + 1), cutCollection0)
            cutCollection0 = Nothing
            cpCollection0 = Nothing
        Next i
        'ClipPic
        copiedNum = mClipPicObject.ClipPicNum(Index)
        ReDoUnDoClipPicNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = mClipPicObject.colClipPic(Index).Item(CStr(i + 1))
            cutCollection0 = New cClipPic
            '20120816追加・追記要注意
            cAlbumObjectArray.cClipPicCopyWithHandle(cpCollection0, cutCollection0)
            ReDoUnDocolClipPic(Index).Add(CStr(i + 1), cutCollection0)
            cutCollection0 = Nothing
            cpCollection0 = Nothing
        Next i
        'Polygon
        copiedNum = mPolygonObject.PolygonNum(Index)
        ReDoUnDoPolygonNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = mPolygonObject.colPolygon(Index).Item(CStr(i + 1))
            cutCollection0 = New cPolygon
            cAlbumObjectArray.cPolygonCopy(cpCollection0, cutCollection0)
            ReDoUnDocolPolygon(Index).Add(CStr(i + 1), cutCollection0)
            cutCollection0 = Nothing
            cpCollection0 = Nothing
        Next i
        'Pole
        copiedNum = mPoleObject.PoleNum(Index)
        ReDoUnDoPoleNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = mPoleObject.colPole(Index).Item(CStr(i + 1))
            cutCollection0 = New cPole
            cAlbumObjectArray.cPoleCopy(cpCollection0, cutCollection0)
            ReDoUnDocolPole(Index).Add(CStr(i + 1), cutCollection0)
            cutCollection0 = Nothing
            cpCollection0 = Nothing
        Next i
        'Group
        copiedNum = mGroupObject.GroupNum(Index)
        ReDoUnDoGroupNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = mGroupObject.colGroup(Index).Item(CStr(i + 1))
            cutCollection0 = New cGroup
            cAlbumObjectArray.cGroupCopy(cpCollection0, cutCollection0)
            ReDoUnDocolGroup(Index).Add(CStr(i + 1), cutCollection0)
            cutCollection0 = Nothing
            cpCollection0 = Nothing
        Next i
        'Measure
        copiedNum = mMeasureObject.MeasureNum(Index)
        ReDoUnDoMeasureNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = mMeasureObject.colMeasure(Index).Item(CStr(i + 1))
            cutCollection0 = New cMeasure
            cAlbumObjectArray.cMeasureCopy(cpCollection0, cutCollection0)
            ReDoUnDocolMeasure(Index).Add(CStr(i + 1), cutCollection0)
            cutCollection0 = Nothing
            cpCollection0 = Nothing
        Next i
        'Lead
        copiedNum = mLeadObject.LeadNum(Index)
        ReDoUnDoLeadNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = mLeadObject.colLead(Index).Item(CStr(i + 1))
            cutCollection0 = New cLead
            cAlbumObjectArray.cLeadCopy(cpCollection0, cutCollection0)
            ReDoUnDocolLead(Index).Add(CStr(i + 1), cutCollection0)
            cutCollection0 = Nothing
            cpCollection0 = Nothing
        Next i
        'AddLine
        copiedNum = mAddLineObject.AddLineNum(Index)
        ReDoUnDoAddLineNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = mAddLineObject.colAddLine(Index).Item(CStr(i + 1))
            cutCollection0 = New cLine
            cAlbumObjectArray.cLineCopy(cpCollection0, cutCollection0)
            ReDoUnDocolAddLine(Index).Add(CStr(i + 1), cutCollection0)
            cutCollection0 = Nothing
            cpCollection0 = Nothing
        Next i

    End Sub

    ''' <summary>
    ''' Replays the snapshot into the live objects and redraws. Because of On Error Resume Next, a
    ''' failing statement is skipped and the rest still runs, so a partial replay produces no
    ''' message. The open form's DeleteClipPic and FreeCollection run for both slots before
    ''' SetAutoShape adds the snapshot entries to the live collections. Selection arrays are rebuilt
    ''' into the locals declared above and pushed into the live state at chosen points around each
    ''' draw.
    ''' </summary>
    Public Sub SetFromReDoUnDoAutoShape()
        Dim selectedObjectClass(,) As Integer = Nothing
        Dim flagGroupSelected() As Boolean = Nothing
        Dim flagMeasureSelected() As Boolean = Nothing
        Dim i As Integer

        On Error Resume Next
        'コメント入力の場合
        If cAlbum1.IsFormShown("CommentInfo") Then
            '削除
            CommentInfo.DeleteClipPic(0)
            ' Both slots are deleted and then released, the same pair of slots that SetAutoShape
            ' refills below.
            CommentInfo.DeleteClipPic(1)
            '解放
            CommentInfo.FreeCollection(0, True)
            CommentInfo.FreeCollection(1, True)
            'グループ・メジャーの選択リセット
            CommentInfo.EraseSelectedObjectClass()

        ElseIf cAlbum1.IsFormShown("frmThumbNailPicEdit") Then
            '削除
            frmThumbNailPicEdit.DeleteClipPic(0)
            frmThumbNailPicEdit.DeleteClipPic(1)
            '解放
            frmThumbNailPicEdit.FreeCollection(0, True)
            frmThumbNailPicEdit.FreeCollection(1, True)
            'グループ・メジャーの選択リセット
            frmThumbNailPicEdit.EraseSelectedObjectClass()

        End If

        '自動図形を複写
        SetAutoShape(0)
        ' Both slots are refilled before any drawing, so every DrawAutoShape call below sees the
        ' complete restored state.
        SetAutoShape(1)

        'pictureBox index
        i = ReDoUnDoSelectedPicIndex

        'テキスト移動モードへ
        mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move

        ' CommentInfo has two pictures, PicView and ExMamezu; the selection is live only while the
        ' picture matching the saved index is drawn. For i = 0, PicView is drawn with the restored
        ' selection, the selection is reset, ExMamezu is drawn without it, the selection is set
        ' again, and focus returns to PicView. For any other value, PicView is drawn after the
        ' reset, ExMamezu is drawn with the selection, and focus stays on ExMamezu.
        If cAlbum1.IsFormShown("CommentInfo") Then
            '描画・表示
            If i = 0 Then
                CommentInfo.SelectedPict = CommentInfo.PicView
                CommentInfo.PicView.Select()

                ' Restore fills the locals from the snapshot, and Set writes them into the live
                ' arrays. Any part stored as Nothing stays Nothing in the locals, so Set skips it.
                RestoreSelectedObject_GroupSelected_MeasureSelected(selectedObjectClass, flagGroupSelected, flagMeasureSelected)
                SetSelectedObject_GroupSelected_MeasureSelected(selectedObjectClass, flagGroupSelected, flagMeasureSelected)

                CommentInfo.DrawAutoShape(Nothing)
                ' The selection is reset here so that the next picture is drawn without it; the
                ' locals still hold it for the Set call that follows.
                CommentInfo.EraseSelectedObjectClass()

                CommentInfo.SelectedPict = CommentInfo.ExMamezu
                CommentInfo.ExMamezu.Select()
                CommentInfo.DrawAutoShape(Nothing)

                ' Reapplied after the second draw, so the selection is live again once the redraw
                ' ends.
                SetSelectedObject_GroupSelected_MeasureSelected(selectedObjectClass, flagGroupSelected, flagMeasureSelected)

                CommentInfo.SelectedPict = CommentInfo.PicView
                CommentInfo.PicView.Select()
            Else
                CommentInfo.SelectedPict = CommentInfo.PicView
                CommentInfo.PicView.Select()

                ' In this branch the selection is only loaded into the locals. It is reset before
                ' PicView is drawn and applied just before ExMamezu is drawn.
                RestoreSelectedObject_GroupSelected_MeasureSelected(selectedObjectClass, flagGroupSelected, flagMeasureSelected)

                CommentInfo.EraseSelectedObjectClass()
                CommentInfo.DrawAutoShape(Nothing)

                SetSelectedObject_GroupSelected_MeasureSelected(selectedObjectClass, flagGroupSelected, flagMeasureSelected)

                CommentInfo.SelectedPict = CommentInfo.ExMamezu
                CommentInfo.ExMamezu.Select()
                CommentInfo.DrawAutoShape(Nothing)

            End If

        ElseIf cAlbum1.IsFormShown("frmThumbNailPicEdit") Then
            '描画・表示
            If i = 0 Then
                ' The thumbnail editor has only PicView, which is redrawn twice. With i = 0, it is
                ' drawn first with the selection and then again after the reset, and the selection
                ' is set again at the end for further editing.
                frmThumbNailPicEdit.PicView.Select()

                RestoreSelectedObject_GroupSelected_MeasureSelected(selectedObjectClass, flagGroupSelected, flagMeasureSelected)
                SetSelectedObject_GroupSelected_MeasureSelected(selectedObjectClass, flagGroupSelected, flagMeasureSelected)

                frmThumbNailPicEdit.DrawAutoShape(Nothing)
                frmThumbNailPicEdit.EraseSelectedObjectClass()
                frmThumbNailPicEdit.DrawAutoShape(Nothing)

                SetSelectedObject_GroupSelected_MeasureSelected(selectedObjectClass, flagGroupSelected, flagMeasureSelected)
                frmThumbNailPicEdit.PicView.Select()
            Else
                ' For a non-zero index, the sequence is reset, draw, set, then draw again, so the
                ' last draw of PicView shows the restored selection.
                frmThumbNailPicEdit.PicView.Select()

                RestoreSelectedObject_GroupSelected_MeasureSelected(selectedObjectClass, flagGroupSelected, flagMeasureSelected)

                frmThumbNailPicEdit.EraseSelectedObjectClass()
                frmThumbNailPicEdit.DrawAutoShape(Nothing)

                SetSelectedObject_GroupSelected_MeasureSelected(selectedObjectClass, flagGroupSelected, flagMeasureSelected)
                frmThumbNailPicEdit.DrawAutoShape(Nothing)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Turns the flat snapshot back into the layout used by the live objects. The two row arrays
    ''' become a two-row array: for example, rows of length 3 give tmpSelectedObjectClass(1, 2),
    ''' with row 0 from the first array and row 1 from the second. The flag arrays are copied into
    ''' freshly sized arrays. ByRef lets the caller's locals receive the new arrays; a part whose
    ''' snapshot is Nothing leaves the caller's argument as it was.
    ''' </summary>
    Private Sub RestoreSelectedObject_GroupSelected_MeasureSelected(ByRef tmpSelectedObjectClass(,) As Integer, ByRef tmpFlagGroupSelected() As Boolean, ByRef tmpFlagMeasureSelected() As Boolean)
        Dim i As Integer

        'SelectedObject
        If ReDoUndoSelectedObjectClass0 IsNot Nothing Then
            ' Dimension 0 of the one-dimensional row array gives the item upper bound, which
            ' becomes dimension 1 of the rebuilt array.
            ReDim tmpSelectedObjectClass(1, cDrawPicture.GetUbound(ReDoUndoSelectedObjectClass0, 0))
            For i = 0 To cDrawPicture.GetUbound(ReDoUndoSelectedObjectClass0, 0)
                tmpSelectedObjectClass(0, i) = ReDoUndoSelectedObjectClass0(i)
                tmpSelectedObjectClass(1, i) = ReDoUndoSelectedObjectClass1(i)
            Next
        End If

        'Group
        If ReDoUnDoFlagGroupSelected IsNot Nothing Then
            ReDim tmpFlagGroupSelected(cDrawPicture.GetUbound(ReDoUnDoFlagGroupSelected, 0))
            ' The target is sized from the snapshot's own upper bound, so an Array.Copy of the
            ' full Length fits exactly.
            Array.Copy(ReDoUnDoFlagGroupSelected, tmpFlagGroupSelected, ReDoUnDoFlagGroupSelected.Length)
        End If

        'Measure
        If ReDoUnDoFlagMeasureSelected IsNot Nothing Then
            ReDim tmpFlagMeasureSelected(cDrawPicture.GetUbound(ReDoUnDoFlagMeasureSelected, 0))
            Array.Copy(ReDoUnDoFlagMeasureSelected, tmpFlagMeasureSelected, ReDoUnDoFlagMeasureSelected.Length)
        End If

    End Sub
    ''' <summary>
    ''' Writes the caller's local arrays into the shared live state:
    ''' mObjectCommon.SelectedObjectClass, mGroupObject.m_FlagGroupSelected and
    ''' mMeasureObject.m_FlagMeasureSelected. Each part is ReDimmed and then copied, so the live
    ''' arrays are separate from the locals. The same locals can therefore be applied again after
    ''' EraseSelectedObjectClass, as SetFromReDoUnDoAutoShape does. A Nothing argument leaves that
    ''' live part unchanged.
    ''' </summary>
    Private Sub SetSelectedObject_GroupSelected_MeasureSelected(ByVal tmpSelectedObjectClass(,) As Integer, ByVal tmpFlagGroupSelected() As Boolean, ByVal tmpFlagMeasureSelected() As Boolean)
        Dim i As Integer

        'SelectedObject
        If tmpSelectedObjectClass IsNot Nothing Then
            ' Dimension 1 is the item axis, so its upper bound sets the item count of the new
            ' two-row live array.
            ReDim mObjectCommon.SelectedObjectClass(1, cDrawPicture.GetUbound(tmpSelectedObjectClass, 1))
            For i = 0 To cDrawPicture.GetUbound(tmpSelectedObjectClass, 1)
                mObjectCommon.SelectedObjectClass(0, i) = tmpSelectedObjectClass(0, i)
                mObjectCommon.SelectedObjectClass(1, i) = tmpSelectedObjectClass(1, i)
            Next
        End If

        'Group
        If tmpFlagGroupSelected IsNot Nothing Then
            ReDim mGroupObject.m_FlagGroupSelected(cDrawPicture.GetUbound(tmpFlagGroupSelected, 0))
            Array.Copy(tmpFlagGroupSelected, mGroupObject.m_FlagGroupSelected, tmpFlagGroupSelected.Length)
        End If

        'Measure
        If tmpFlagMeasureSelected IsNot Nothing Then
            ReDim mMeasureObject.m_FlagMeasureSelected(cDrawPicture.GetUbound(tmpFlagMeasureSelected, 0))
            Array.Copy(tmpFlagMeasureSelected, mMeasureObject.m_FlagMeasureSelected, tmpFlagMeasureSelected.Length)
        End If

    End Sub
    ''' <summary>
    ''' Copies one slot of the snapshot into the live collections, the reverse direction of
    ''' RestoreAutoShape. It creates a new instance per entry again, so the snapshot stays intact
    ''' and can be replayed more than once. It also tracks the highest Zorder among the restored
    ''' shapes and stores it in mObjectCommon.MaxZorder(Index). For example, a text box at Zorder 4
    ''' and an ellipse at 7 give 7. The live collections must not already hold keys "1" to n for
    ''' this slot, because Add throws on a duplicate.
    ''' </summary>
    Public Sub SetAutoShape(ByVal Index As Integer)
        Dim i As Integer
        Dim copiedNum As Integer
        Dim cutCollection0 As Object = Nothing
        Dim cpCollection0 As Object = Nothing
        ' Starts at 0, so MaxZorder becomes 0 when the slot has no compared shapes or none with a
        ' positive Zorder.
        Dim maxZorder As Integer = 0

        'やり直し・取り消し用コレクションを複写
        'YokoTextBox
        copiedNum = ReDoUnDoYokoTextBoxNum(Index)
        mYokoTextBoxObject.YokoTextBoxNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = ReDoUnDocolYokoTextBox(Index).Item(CStr(i + 1))
            cutCollection0 = New cTextBox
            cAlbumObjectArray.cTextBoxCopy(cpCollection0, cutCollection0)
            mYokoTextBoxObject.colYokoTextBox(Index).Add(CStr(i + 1), cutCollection0)
            ' Zorder is read late-bound through the Object variable, so every type compared here
            ' must expose a Zorder member.
            If cutCollection0.Zorder > maxZorder Then
                maxZorder = cutCollection0.Zorder
            End If
            cutCollection0 = Nothing
        Next i
        '横書き吹き出し
        copiedNum = ReDoUnDoLineBalloonNum(Index)
        mLineBalloonObject.LineBalloonNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = ReDoUnDocolLineBalloon(Index).Item(CStr(i + 1))
            cutCollection0 = New cLineBalloon
            cAlbumObjectArray.cLineBalloonCopy(cpCollection0, cutCollection0)
            mLineBalloonObject.colLineBalloon(Index).Add(CStr(i + 1), cutCollection0)
            If cutCollection0.Zorder > maxZorder Then
                maxZorder = cutCollection0.Zorder
            End If
            cutCollection0 = Nothing
        Next i
        'TateTextBox
        copiedNum = ReDoUnDoTateTextBoxNum(Index)
        mTateTextBoxObject.TateTextBoxNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = ReDoUnDocolTateTextBox(Index).Item(CStr(i + 1))
            cutCollection0 = New cTextBox
            cAlbumObjectArray.cTextBoxCopy(cpCollection0, cutCollection0)
            mTateTextBoxObject.colTateTextBox(Index).Add(CStr(i + 1), cutCollection0)
            ' Vertical text boxes feed the same running maximum as the horizontal ones, so
            ' MaxZorder covers all kinds compared in this method, not just one.
            If cutCollection0.Zorder > maxZorder Then
                maxZorder = cutCollection0.Zorder
            End If
            cutCollection0 = Nothing
        Next i
        'Arrow
        copiedNum = ReDoUnDoArrowNum(Index)
        mArrowObject.ArrowNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = ReDoUnDocolArrow(Index).Item(CStr(i + 1))
            cutCollection0 = New cLine
            cAlbumObjectArray.cLineCopy(cpCollection0, cutCollection0)
            mArrowObject.colArrow(Index).Add(CStr(i + 1), cutCollection0)
            If cutCollection0.Zorder > maxZorder Then
                maxZorder = cutCollection0.Zorder
            End If
            cutCollection0 = Nothing
        Next i
        'Ellipse
        copiedNum = ReDoUnDoEllipseNum(Index)
        mEllipseObject.EllipseNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = ReDoUnDocolEllipse(Index).Item(CStr(i + 1))
            cutCollection0 = New cEllipse
            cAlbumObjectArray.cEllipseCopy(cpCollection0, cutCollection0)
            mEllipseObject.colEllipse(Index).Add(CStr(i + 1), cutCollection0)
            If cutCollection0.Zorder > maxZorder Then
                maxZorder = cutCollection0.Zorder
            End If
            cutCollection0 = Nothing
        Next i
        'Rect
        copiedNum = ReDoUnDoRectNum(Index)
        mRectObject.RectNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = ReDoUnDocolRect(Index).Item(CStr(i + 1))
            cutCollection0 = New cRect
            cAlbumObjectArray.cRectCopy(cpCollection0, cutCollection0)
            mRectObject.colRect(Index).Add(CStr(i + 1), cutCollection0)
            If cutCollection0.Zorder > maxZorder Then
                maxZorder = cutCollection0.Zorder
            End If
            cutCollection0 = Nothing
        Next i
        'Line
        copiedNum = ReDoUnDoLineNum(Index)
        mLineObject.LineNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = ReDoUnDocolLine(Index).Item(CStr(i + 1))
            cutCollection0 = New cLine
            cAlbumObjectArray.cLineCopy(cpCollection0, cutCollection0)
            mLineObject.colLine(Index).Add(CStr(i + 1), cutCollection0)
            If cutCollection0.Zorder > maxZorder Then
                maxZorder = cutCollection0.Zorder
            End If
            cutCollection0 = Nothing
        Next i
        'Brackets
        copiedNum = ReDoUnDoBracketsNum(Index)
        mBracketsObject.BracketsNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = ReDoUnDocolBrackets(Index).Item(CStr(i + 1))
            cutCollection0 = New cRect
            cAlbumObjectArray.cRectCopy(cpCollection0, cutCollection0)
            mBracketsObject.colBrackets(Index).Add(CStr(i + 1), cutCollection0)
            If cutCollection0.Zorder > maxZorder Then
                maxZorder = cutCollection0.Zorder
            End If
            cutCollection0 = Nothing
        Next i
        'CurlyBrace
        copiedNum = ReDoUnDoCurlyBraceNum(Index)
        mCurlyBraceObject.CurlyBraceNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = ReDoUnDocolCurlyBrace(Index).Item(CStr(i + 1))
            cutCollection0 = New cRect
            cAlbumObjectArray.cRectCopy(cpCollection0, cutCollection0)
            mCurlyBraceObject.colCurlyBrace(Index).Add(CStr(i + 1), cutCollection0)
            If cutCollection0.Zorder > maxZorder Then
                maxZorder = cutCollection0.Zorder
            End If
            cutCollection0 = Nothing
        Next i
        'LeftBracket
        copiedNum = ReDoUnDoLeftBracketNum(Index)
        mLeftBracketObject.LeftBracketNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = ReDoUnDocolLeftBracket(Index).Item(CStr(i + 1))
            cutCollection0 = New cRect
            cAlbumObjectArray.cRectCopy(cpCollection0, cutCollection0)
            mLeftBracketObject.colLeftBracket(Index).Add(CStr(i + 1), cutCollection0)
            If cutCollection0.Zorder > maxZorder Then
                maxZorder = cutCollection0.Zorder
            End If
            cutCollection0 = Nothing
        Next i
        'ClipPic
        copiedNum = ReDoUnDoClipPicNum(Index)
        mClipPicObject.ClipPicNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = ReDoUnDocolClipPic(Index).Item(CStr(i + 1))
            cutCollection0 = New cClipPic
            '20120816追加・追記要注意
            cAlbumObjectArray.cClipPicCopyWithHandle(cpCollection0, cutCollection0)
            mClipPicObject.colClipPic(Index).Add(CStr(i + 1), cutCollection0)
            If cutCollection0.Zorder > maxZorder Then
                maxZorder = cutCollection0.Zorder
            End If
            cutCollection0 = Nothing
        Next i
        'Polygon
        copiedNum = ReDoUnDoPolygonNum(Index)
        mPolygonObject.PolygonNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = ReDoUnDocolPolygon(Index).Item(CStr(i + 1))
            cutCollection0 = New cPolygon
            cAlbumObjectArray.cPolygonCopy(cpCollection0, cutCollection0)
            mPolygonObject.colPolygon(Index).Add(CStr(i + 1), cutCollection0)
            If cutCollection0.Zorder > maxZorder Then
                maxZorder = cutCollection0.Zorder
            End If
            cutCollection0 = Nothing
        Next i
        'Pole
        copiedNum = ReDoUnDoPoleNum(Index)
        mPoleObject.PoleNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = ReDoUnDocolPole(Index).Item(CStr(i + 1))
            cutCollection0 = New cPole
            cAlbumObjectArray.cPoleCopy(cpCollection0, cutCollection0)
            mPoleObject.colPole(Index).Add(CStr(i + 1), cutCollection0)
            If cutCollection0.Zorder > maxZorder Then
                maxZorder = cutCollection0.Zorder
            End If
            cutCollection0 = Nothing
        Next i
        'Group
        copiedNum = ReDoUnDoGroupNum(Index)
        mGroupObject.GroupNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = ReDoUnDocolGroup(Index).Item(CStr(i + 1))
            ' Group entries are copied but not compared for Zorder.
            cutCollection0 = New cGroup
            cAlbumObjectArray.cGroupCopy(cpCollection0, cutCollection0)
            mGroupObject.colGroup(Index).Add(CStr(i + 1), cutCollection0)
            cutCollection0 = Nothing
        Next i
        'Measure
        copiedNum = ReDoUnDoMeasureNum(Index)
        mMeasureObject.MeasureNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = ReDoUnDocolMeasure(Index).Item(CStr(i + 1))
            ' Measure entries are copied but not compared for Zorder.
            cutCollection0 = New cMeasure
            cAlbumObjectArray.cMeasureCopy(cpCollection0, cutCollection0)
            mMeasureObject.colMeasure(Index).Add(CStr(i + 1), cutCollection0)
            cutCollection0 = Nothing
        Next i
        'Lead
        copiedNum = ReDoUnDoLeadNum(Index)
        mLeadObject.LeadNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = ReDoUnDocolLead(Index).Item(CStr(i + 1))
            cutCollection0 = New cLead
            cAlbumObjectArray.cLeadCopy(cpCollection0, cutCollection0)
            mLeadObject.colLead(Index).Add(CStr(i + 1), cutCollection0)
            ' Lead entries are the last kind that takes part in the Zorder maximum; the AddLine
            ' loop below does not compare it.
            If cutCollection0.Zorder > maxZorder Then
                maxZorder = cutCollection0.Zorder
            End If
            cutCollection0 = Nothing
        Next i
        'AddLine
        copiedNum = ReDoUnDoAddLineNum(Index)
        mAddLineObject.AddLineNum(Index) = copiedNum
        For i = 0 To copiedNum - 1
            cpCollection0 = ReDoUnDocolAddLine(Index).Item(CStr(i + 1))
            cutCollection0 = New cLine
            cAlbumObjectArray.cLineCopy(cpCollection0, cutCollection0)
            mAddLineObject.colAddLine(Index).Add(CStr(i + 1), cutCollection0)
            cutCollection0 = Nothing
        Next i

        ' Stored only after every kind has been copied, so the value reflects the whole slot.
        mObjectCommon.MaxZorder(Index) = maxZorder

    End Sub
    ''' <summary>
    ''' Parameterless variant that writes the snapshot directly into the live selection, without
    ''' going through local arrays. Each part is written only when GetUbound of its snapshot array
    ''' is at least 0. Calls that pass three arguments resolve to the other overload.
    ''' </summary>
    Private Sub SetSelectedObject_GroupSelected_MeasureSelected()
        Dim i As Integer

        'SelectedObjectClass
        If cDrawPicture.GetUbound(ReDoUndoSelectedObjectClass0, 0) >= 0 Then
            ' The row array's dimension 0 bound becomes dimension 1 of the live two-row array, as
            ' in the Restore/Set pair above.
            ReDim mObjectCommon.SelectedObjectClass(1, cDrawPicture.GetUbound(ReDoUndoSelectedObjectClass0, 0))
            For i = 0 To cDrawPicture.GetUbound(ReDoUndoSelectedObjectClass0, 0)
                mObjectCommon.SelectedObjectClass(0, i) = ReDoUndoSelectedObjectClass0(i)
                mObjectCommon.SelectedObjectClass(1, i) = ReDoUndoSelectedObjectClass1(i)
            Next
        End If

        'Groupの時の選択グループの記録
        If cDrawPicture.GetUbound(ReDoUnDoFlagGroupSelected, 0) >= 0 Then
            ReDim mGroupObject.m_FlagGroupSelected(cDrawPicture.GetUbound(ReDoUnDoFlagGroupSelected, 0))
            For i = 0 To cDrawPicture.GetUbound(ReDoUnDoFlagGroupSelected, 0)
                mGroupObject.m_FlagGroupSelected(i) = ReDoUnDoFlagGroupSelected(i)
            Next i
        End If

        'Measureの時の選択メジャーの記録
        If cDrawPicture.GetUbound(ReDoUnDoFlagMeasureSelected, 0) >= 0 Then
            ReDim mMeasureObject.m_FlagMeasureSelected(cDrawPicture.GetUbound(ReDoUnDoFlagMeasureSelected, 0))
            For i = 0 To cDrawPicture.GetUbound(ReDoUnDoFlagMeasureSelected, 0)
                mMeasureObject.m_FlagMeasureSelected(i) = ReDoUnDoFlagMeasureSelected(i)
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Empties every snapshot table for both slots. Before the ClipPic table is cleared, each
    ''' entry's native image handle is released: bitmaps through the Win32 DeleteObject, and any
    ''' other type through DeleteEnhMetaFile. The count arrays and the selected-object row arrays
    ''' are left as they are; only the group and measure flag snapshots are set to Nothing.
    ''' </summary>
    Public Sub DeleteReDoUnDoAutoShape()
        Dim i As Integer
        Dim ClipPic As cClipPic
        Dim SelectedIndex As Integer
        Dim selectedHandle As Integer

        For i = 0 To 1
            If ReDoUnDocolYokoTextBox(i) IsNot Nothing Then
                ReDoUnDocolYokoTextBox(i).Clear()
            End If
            If ReDoUnDocolTateTextBox(i) IsNot Nothing Then
                ReDoUnDocolTateTextBox(i).Clear()
            End If
            If ReDoUnDocolArrow(i) IsNot Nothing Then
                ReDoUnDocolArrow(i).Clear()
            End If
            If ReDoUnDocolEllipse(i) IsNot Nothing Then
                ReDoUnDocolEllipse(i).Clear()
            End If
            If ReDoUnDocolRect(i) IsNot Nothing Then
                ReDoUnDocolRect(i).Clear()
            End If
            If ReDoUnDocolLine(i) IsNot Nothing Then
                ReDoUnDocolLine(i).Clear()
            End If
            If ReDoUnDocolBrackets(i) IsNot Nothing Then
                ReDoUnDocolBrackets(i).Clear()
            End If
            If ReDoUnDocolCurlyBrace(i) IsNot Nothing Then
                ReDoUnDocolCurlyBrace(i).Clear()
            End If
            If ReDoUnDocolLeftBracket(i) IsNot Nothing Then
                ReDoUnDocolLeftBracket(i).Clear()
            End If
            If ReDoUnDocolClipPic(i) IsNot Nothing Then
                ' The release loop runs only when the table holds entries. It reads keys "1" to
                ' ReDoUnDoClipPicNum(i), and SelectedIndex.ToString produces the same strings that
                ' RestoreAutoShape used as keys.
                If ReDoUnDocolClipPic(i).Count >= 1 Then
                    '******************ReDoUndoCollection開放している場合*****************
                    For SelectedIndex = 1 To ReDoUnDoClipPicNum(i)
                        ClipPic = CType(ReDoUnDocolClipPic(i).Item(SelectedIndex.ToString), cClipPic)
                        selectedHandle = ClipPic.Handle
                        ' A zero Handle means there is nothing to release.
                        If selectedHandle <> 0 Then
                            ' The picture type decides which API frees the handle: a bitmap handle
                            ' goes to DeleteObject, and every other type is treated as an enhanced
                            ' metafile.
                            If ClipPic.PicType = mClipBoard.EnumPicType.MM_Bitmap Then
                                cAPIFunctions.DeleteObject(selectedHandle)
                            Else
                                'EMF使ったら
                                cAPIFunctions.DeleteEnhMetaFile(selectedHandle)
                            End If
                            ' Zeroing the Handle after release keeps a later pass over the same
                            ' entry from releasing it a second time.
                            ClipPic.Handle = 0
                        End If
                    Next
                End If
                ' The table is cleared only after the loop, because its entries are the only path
                ' to the handles that must be released.
                ReDoUnDocolClipPic(i).Clear()
            End If
            If ReDoUnDocolLineBalloon(i) IsNot Nothing Then
                ReDoUnDocolLineBalloon(i).Clear()
            End If
            If ReDoUnDocolPolygon(i) IsNot Nothing Then
                ReDoUnDocolPolygon(i).Clear()
            End If
            If ReDoUnDocolPole(i) IsNot Nothing Then
                ReDoUnDocolPole(i).Clear()
            End If
            If ReDoUnDocolGroup(i) IsNot Nothing Then
                ReDoUnDocolGroup(i).Clear()
            End If
            If ReDoUnDocolMeasure(i) IsNot Nothing Then
                ReDoUnDocolMeasure(i).Clear()
            End If
            If ReDoUnDocolLead(i) IsNot Nothing Then
                ReDoUnDocolLead(i).Clear()
            End If
            If ReDoUnDocolAddLine(i) IsNot Nothing Then
                ReDoUnDocolAddLine(i).Clear()
            End If
        Next i

        '為&取り消しのグループ・メジャー選択の消去
        ReDoUnDoFlagGroupSelected = Nothing
        ReDoUnDoFlagMeasureSelected = Nothing

    End Sub
End Class
End Namespace

' Copies every drawing object on page 1 of the form's layout into the separate cAlbumMamezuArray
' buffer, along with the form's symbol settings and a duplicate of its symbol bitmap or metafile
' handle. Both methods walk the same per-page collections, held in form fields such as
' mRectObject. Each collection is paired with a count field and keyed by the strings "1" to "N".
' MamezuObjectCopyWithFile first clears the buffers. It then makes a new instance of each object
' through the cAlbumObjectArray copy routines and stores the handle and a HasInfo flag. It
' finishes by calling GetMamezuMaxZorder on page 1 to record the highest Zorder in the buffer's
' emMaxZorder.
Imports System
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Windows.Forms.CheckState
Imports System.Drawing.Imaging
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports FreePhotomasterPro.NET

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    '46面付
    '
    Private Function GetMamezuMaxZorder(ByVal Index As Integer) As Integer
        ' Any run-time error, such as a lookup on a key that is not in a collection, is skipped,
        ' and the scan moves on to the next statement.
        On Error Resume Next

        ' Starts at 0, so a page with no objects, or only objects with Zorder 0 or below, returns
        ' 0.
        Dim iMaxZorder As Integer
        ' Holds one object at a time from whichever collection is being scanned, and nothing is
        ' removed from any collection here. Because it is typed Object, the Zorder read below is
        ' late-bound, so the same variable works for every object class that has a Zorder member.
        Dim objToDelete As Object
        Dim i As Integer

        iMaxZorder = 0
        ' The count is read once, when the loop starts. With a count of 0 the range 1 To 0 is
        ' empty, so the loop body never runs and iMaxZorder stays unchanged.
        For i = 1 To mRectObject.RectNum(Index)
            ' Items are looked up by the string key "1" to "N", not by position.
            objToDelete = mRectObject.colRect(Index).Item(CStr(i))

            ' The empty Then branch means only objects that were actually found reach the
            ' late-bound Zorder read.
            If objToDelete Is Nothing Then
            Else
                ' The test is strictly greater, so the result is a plain maximum across every
                ' scanned collection. Example: rectangles with Zorder 3 and 7 raise iMaxZorder to
                ' 3 and then to 7, and an ellipse with Zorder 5 scanned later leaves it at 7.
                If objToDelete.Zorder > iMaxZorder Then
                    iMaxZorder = objToDelete.Zorder
                End If

                ' Clearing the variable matters under Resume Next. If the next lookup fails, its
                ' assignment is skipped and the variable stays Nothing, so the Nothing test skips
                ' it and the previous object's Zorder is not counted again.
                objToDelete = Nothing
            End If
        Next i
        '
        For i = 1 To mBracketsObject.BracketsNum(Index)
            ' Each following loop repeats the rectangle pattern for one more collection on the
            ' same page. A maximum does not depend on order, so these loops can be reordered
            ' without changing the result.
            objToDelete = mBracketsObject.colBrackets(Index).Item(CStr(i))

            If objToDelete Is Nothing Then
            Else
                If objToDelete.Zorder > iMaxZorder Then
                    iMaxZorder = objToDelete.Zorder
                End If

                objToDelete = Nothing
            End If
        Next i
        '
        For i = 1 To mCurlyBraceObject.CurlyBraceNum(Index)
            objToDelete = mCurlyBraceObject.colCurlyBrace(Index).Item(CStr(i))

            If objToDelete Is Nothing Then
            Else
                If objToDelete.Zorder > iMaxZorder Then
                    iMaxZorder = objToDelete.Zorder
                End If

                objToDelete = Nothing
            End If
        Next i
        '
        For i = 1 To mLeftBracketObject.LeftBracketNum(Index)
            objToDelete = mLeftBracketObject.colLeftBracket(Index).Item(CStr(i))

            If objToDelete Is Nothing Then
            Else
                If objToDelete.Zorder > iMaxZorder Then
                    iMaxZorder = objToDelete.Zorder
                End If

                objToDelete = Nothing
            End If
        Next i
        '
        For i = 1 To mLineObject.LineNum(Index)
            ' Arrows are scanned in their own collection, right after plain lines, even though
            ' both kinds are copied as cLine further down.
            objToDelete = mLineObject.colLine(Index).Item(CStr(i))

            If objToDelete Is Nothing Then
            Else
                If objToDelete.Zorder > iMaxZorder Then
                    iMaxZorder = objToDelete.Zorder
                End If

                objToDelete = Nothing
            End If
        Next i
        '
        For i = 1 To mArrowObject.ArrowNum(Index)
            objToDelete = mArrowObject.colArrow(Index).Item(CStr(i))

            If objToDelete Is Nothing Then
            Else
                If objToDelete.Zorder > iMaxZorder Then
                    iMaxZorder = objToDelete.Zorder
                End If

                objToDelete = Nothing
            End If
        Next i
        '
        For i = 1 To mEllipseObject.EllipseNum(Index)
            objToDelete = mEllipseObject.colEllipse(Index).Item(CStr(i))

            If objToDelete Is Nothing Then
            Else
                If objToDelete.Zorder > iMaxZorder Then
                    iMaxZorder = objToDelete.Zorder
                End If

                objToDelete = Nothing
            End If
        Next i
        '
        For i = 1 To mTateTextBoxObject.TateTextBoxNum(Index)
            ' Vertical and horizontal text boxes live in separate collections with separate
            ' counts, so each needs its own scan.
            objToDelete = mTateTextBoxObject.colTateTextBox(Index).Item(CStr(i))

            If objToDelete Is Nothing Then
            Else
                If objToDelete.Zorder > iMaxZorder Then
                    iMaxZorder = objToDelete.Zorder
                End If

                objToDelete = Nothing
            End If
        Next i
        '
        For i = 1 To mYokoTextBoxObject.YokoTextBoxNum(Index)
            objToDelete = mYokoTextBoxObject.colYokoTextBox(Index).Item(CStr(i))

            If objToDelete Is Nothing Then
            Else
                If objToDelete.Zorder > iMaxZorder Then
                    iMaxZorder = objToDelete.Zorder
                End If

                objToDelete = Nothing
            End If
        Next i
        '
        For i = 1 To mLineBalloonObject.LineBalloonNum(Index)
            ' Line balloons form their own collection, separate from both text box collections
            ' above.
            objToDelete = mLineBalloonObject.colLineBalloon(Index).Item(CStr(i))

            If objToDelete Is Nothing Then
            Else
                If objToDelete.Zorder > iMaxZorder Then
                    iMaxZorder = objToDelete.Zorder
                End If

                objToDelete = Nothing
            End If
        Next i
        '
        For i = 1 To mClipPicObject.ClipPicNum(Index)
            ' Clip pictures share the same stacking order as the shapes, so a clip picture's
            ' Zorder can set the maximum just as a shape's can.
            objToDelete = mClipPicObject.colClipPic(Index).Item(CStr(i))

            If objToDelete Is Nothing Then
            Else
                If objToDelete.Zorder > iMaxZorder Then
                    iMaxZorder = objToDelete.Zorder
                End If

                objToDelete = Nothing
            End If
        Next i
        '
        For i = 1 To mPolygonObject.PolygonNum(Index)
            objToDelete = mPolygonObject.colPolygon(Index).Item(CStr(i))

            If objToDelete Is Nothing Then
            Else
                If objToDelete.Zorder > iMaxZorder Then
                    iMaxZorder = objToDelete.Zorder
                End If

                objToDelete = Nothing
            End If
        Next i
        '
        For i = 1 To mPoleObject.PoleNum(Index)
            objToDelete = mPoleObject.colPole(Index).Item(CStr(i))

            If objToDelete Is Nothing Then
            Else
                If objToDelete.Zorder > iMaxZorder Then
                    iMaxZorder = objToDelete.Zorder
                End If

                objToDelete = Nothing
            End If
        Next i
        '
        For i = 1 To mLeadObject.LeadNum(Index)
            ' This lead scan is the last of fourteen. The group and measure collections, which
            ' MamezuObjectCopyWithFile does copy, are never read in this function, so their Zorder
            ' values cannot affect the result.
            objToDelete = mLeadObject.colLead(Index).Item(CStr(i))

            If objToDelete Is Nothing Then
            Else
                If objToDelete.Zorder > iMaxZorder Then
                    iMaxZorder = objToDelete.Zorder
                End If

                objToDelete = Nothing
            End If
        Next i
        '
        GetMamezuMaxZorder = iMaxZorder
    End Function

    '46面付
    Private Sub MamezuObjectCopyWithFile()
        ' Both are typed Object so that one pair of variables can hold every object class handled
        ' below.
        Dim objToCopy As Object
        Dim objCopyed As Object
        ' Reused for each object type: it takes that type's count on page Index, sets the buffer
        ' array size, and bounds the copy loop.
        Dim NewObjectNum As Integer
        Dim i As Integer
        ' Index is fixed at 1 below and is the page number passed to every count field and
        ' collection.
        Dim Index As Integer

        ' Both buffers are cleared first, so objects from an earlier copy or paste never mix with
        ' this copy.
        Call cAlbumObjectArray.DeletePastedObject()
        Call cAlbumMamezuArray.DeleteMamezuCopyObject()

        ' Only page 1 is copied. The Zorder scan at the end also reads page 1, and the two must
        ' stay on the same page.
        Index = 1
        'YokoTextBox
        NewObjectNum = mYokoTextBoxObject.YokoTextBoxNum(Index)
        ' When the count is 0 the array is not redimensioned, and it keeps whatever
        ' DeleteMamezuCopyObject left.
        If NewObjectNum > 0 Then
            ' ReDim to N - 1 gives N slots, 0 to N - 1. Collection key i + 1 maps to slot i, so 3
            ' objects with keys "1", "2", "3" fill slots 0, 1, 2.
            ReDim cAlbumMamezuArray.MamezuYokoTextBoxObject(NewObjectNum - 1)
        End If

        ' With a count of 0 the range 0 To -1 is empty, so no Item lookup is made for a type that
        ' has no objects on the page.
        For i = 0 To NewObjectNum - 1
            objToCopy = mYokoTextBoxObject.colYokoTextBox(Index).Item(CStr(i + 1))

            ' A key with no object leaves its slot empty. The array length still equals the count,
            ' so readers of the buffer must allow for empty slots.
            If objToCopy Is Nothing Then
            Else
                ' Each object is copied into a new instance. The buffer then holds its own
                ' objects, and later edits to the page objects do not change it.
                objCopyed = New cTextBox
                ' Every copy call in this method passes the page object first and the new instance
                ' second.
                Call cAlbumObjectArray.cTextBoxCopy(objToCopy, objCopyed)
                cAlbumMamezuArray.MamezuYokoTextBoxObject(i) = objCopyed

                ' Setting these locals to Nothing drops only the local references, and the buffer
                ' slot keeps the copy.
                objToCopy = Nothing
                objCopyed = Nothing
            End If
        Next i

        'LineBalloon
        NewObjectNum = mLineBalloonObject.LineBalloonNum(Index)
        If NewObjectNum > 0 Then
            ' ReDim without Preserve discards whatever the array held before, so a type that has
            ' objects on page 1 gets a fresh array rather than being merged with older entries.
            ReDim cAlbumMamezuArray.MamezuLineBalloonObject(NewObjectNum - 1)
        End If

        For i = 0 To NewObjectNum - 1
            objToCopy = mLineBalloonObject.colLineBalloon(Index).Item(CStr(i + 1))

            If objToCopy Is Nothing Then
            Else
                ' Line balloons have a class and copy routine of their own, unlike the text boxes
                ' and bracket shapes, which share one.
                objCopyed = New cLineBalloon
                Call cAlbumObjectArray.cLineBalloonCopy(objToCopy, objCopyed)
                cAlbumMamezuArray.MamezuLineBalloonObject(i) = objCopyed

                objToCopy = Nothing
                objCopyed = Nothing
            End If
        Next i

        'TateTextBox
        NewObjectNum = mTateTextBoxObject.TateTextBoxNum(Index)
        If NewObjectNum > 0 Then
            ReDim cAlbumMamezuArray.MamezuTateTextBoxObject(NewObjectNum - 1)
        End If

        For i = 0 To NewObjectNum - 1
            objToCopy = mTateTextBoxObject.colTateTextBox(Index).Item(CStr(i + 1))

            If objToCopy Is Nothing Then
            Else
                ' Vertical text boxes use the same cTextBox class and copy routine as horizontal
                ' ones.
                objCopyed = New cTextBox
                Call cAlbumObjectArray.cTextBoxCopy(objToCopy, objCopyed)
                cAlbumMamezuArray.MamezuTateTextBoxObject(i) = objCopyed

                objToCopy = Nothing
                objCopyed = Nothing
            End If
        Next i

        'Arrow
        NewObjectNum = mArrowObject.ArrowNum(Index)
        If NewObjectNum > 0 Then
            ' Arrows fill their own buffer array even though they share the cLine class with
            ' lines, so the two kinds stay apart after copying.
            ReDim cAlbumMamezuArray.MamezuArrowObject(NewObjectNum - 1)
        End If

        For i = 0 To NewObjectNum - 1
            objToCopy = mArrowObject.colArrow(Index).Item(CStr(i + 1))

            If objToCopy Is Nothing Then
            Else
                ' Arrows are stored as cLine and copied with cLineCopy, the same as plain lines.
                objCopyed = New cLine
                Call cAlbumObjectArray.cLineCopy(objToCopy, objCopyed)
                cAlbumMamezuArray.MamezuArrowObject(i) = objCopyed

                objToCopy = Nothing
                objCopyed = Nothing
            End If
        Next i

        'Ellipse
        NewObjectNum = mEllipseObject.EllipseNum(Index)
        If NewObjectNum > 0 Then
            ReDim cAlbumMamezuArray.MamezuEllipseObject(NewObjectNum - 1)
        End If

        For i = 0 To NewObjectNum - 1
            objToCopy = mEllipseObject.colEllipse(Index).Item(CStr(i + 1))

            If objToCopy Is Nothing Then
            Else
                objCopyed = New cEllipse
                Call cAlbumObjectArray.cEllipseCopy(objToCopy, objCopyed)
                cAlbumMamezuArray.MamezuEllipseObject(i) = objCopyed

                objToCopy = Nothing
                objCopyed = Nothing
            End If
        Next i

        'Rect
        NewObjectNum = mRectObject.RectNum(Index)
        ' Rectangles share cRect and cRectCopy with brackets, curly braces and left brackets, but
        ' each kind keeps its own count, collection and buffer array.
        If NewObjectNum > 0 Then
            ReDim cAlbumMamezuArray.MamezuRectObject(NewObjectNum - 1)
        End If

        For i = 0 To NewObjectNum - 1
            objToCopy = mRectObject.colRect(Index).Item(CStr(i + 1))

            If objToCopy Is Nothing Then
            Else
                objCopyed = New cRect
                Call cAlbumObjectArray.cRectCopy(objToCopy, objCopyed)
                cAlbumMamezuArray.MamezuRectObject(i) = objCopyed

                objToCopy = Nothing
                objCopyed = Nothing
            End If
        Next i

        'Line
        NewObjectNum = mLineObject.LineNum(Index)
        If NewObjectNum > 0 Then
            ReDim cAlbumMamezuArray.MamezuLineObject(NewObjectNum - 1)
        End If

        For i = 0 To NewObjectNum - 1
            objToCopy = mLineObject.colLine(Index).Item(CStr(i + 1))

            If objToCopy Is Nothing Then
            Else
                objCopyed = New cLine
                Call cAlbumObjectArray.cLineCopy(objToCopy, objCopyed)
                cAlbumMamezuArray.MamezuLineObject(i) = objCopyed

                objToCopy = Nothing
                objCopyed = Nothing
            End If
        Next i

        'Brackets
        NewObjectNum = mBracketsObject.BracketsNum(Index)
        If NewObjectNum > 0 Then
            ReDim cAlbumMamezuArray.MamezuBracketsObject(NewObjectNum - 1)
        End If

        For i = 0 To NewObjectNum - 1
            objToCopy = mBracketsObject.colBrackets(Index).Item(CStr(i + 1))

            If objToCopy Is Nothing Then
            Else
                ' Brackets are copied as cRect. Curly braces and left brackets below are handled
                ' the same way.
                objCopyed = New cRect
                Call cAlbumObjectArray.cRectCopy(objToCopy, objCopyed)
                cAlbumMamezuArray.MamezuBracketsObject(i) = objCopyed

                objToCopy = Nothing
                objCopyed = Nothing
            End If
        Next i

        'CurlyBrace
        NewObjectNum = mCurlyBraceObject.CurlyBraceNum(Index)
        If NewObjectNum > 0 Then
            ReDim cAlbumMamezuArray.MamezuCurlyBraceObject(NewObjectNum - 1)
        End If

        For i = 0 To NewObjectNum - 1
            objToCopy = mCurlyBraceObject.colCurlyBrace(Index).Item(CStr(i + 1))

            If objToCopy Is Nothing Then
            Else
                objCopyed = New cRect
                Call cAlbumObjectArray.cRectCopy(objToCopy, objCopyed)
                cAlbumMamezuArray.MamezuCurlyBraceObject(i) = objCopyed

                objToCopy = Nothing
                objCopyed = Nothing
            End If
        Next i

        'LeftBracket
        NewObjectNum = mLeftBracketObject.LeftBracketNum(Index)
        If NewObjectNum > 0 Then
            ReDim cAlbumMamezuArray.MamezuLeftBracketObject(NewObjectNum - 1)
        End If

        For i = 0 To NewObjectNum - 1
            objToCopy = mLeftBracketObject.colLeftBracket(Index).Item(CStr(i + 1))

            If objToCopy Is Nothing Then
            Else
                objCopyed = New cRect
                Call cAlbumObjectArray.cRectCopy(objToCopy, objCopyed)
                cAlbumMamezuArray.MamezuLeftBracketObject(i) = objCopyed

                objToCopy = Nothing
                objCopyed = Nothing
            End If
        Next i

        'Polygon
        NewObjectNum = mPolygonObject.PolygonNum(Index)
        If NewObjectNum > 0 Then
            ReDim cAlbumMamezuArray.MamezuPolygonObject(NewObjectNum - 1)
        End If

        For i = 0 To NewObjectNum - 1
            objToCopy = mPolygonObject.colPolygon(Index).Item(CStr(i + 1))

            If objToCopy Is Nothing Then
            Else
                objCopyed = New cPolygon
                Call cAlbumObjectArray.cPolygonCopy(objToCopy, objCopyed)
                cAlbumMamezuArray.MamezuPolygonObject(i) = objCopyed

                objToCopy = Nothing
                objCopyed = Nothing
            End If
        Next i

        'Pole
        NewObjectNum = mPoleObject.PoleNum(Index)
        If NewObjectNum > 0 Then
            ReDim cAlbumMamezuArray.MamezuPoleObject(NewObjectNum - 1)
        End If

        For i = 0 To NewObjectNum - 1
            objToCopy = mPoleObject.colPole(Index).Item(CStr(i + 1))

            If objToCopy Is Nothing Then
            Else
                ' Poles get a dedicated class and cPoleCopy, and leads below get cLead and
                ' cLeadCopy, so each of these types has its own pair.
                objCopyed = New cPole
                Call cAlbumObjectArray.cPoleCopy(objToCopy, objCopyed)
                cAlbumMamezuArray.MamezuPoleObject(i) = objCopyed

                objToCopy = Nothing
                objCopyed = Nothing
            End If
        Next i

        'Group
        NewObjectNum = mGroupObject.GroupNum(Index)
        ' Groups are copied into the buffer like the other types, but the Zorder scan at the end
        ' does not read them.
        If NewObjectNum > 0 Then
            ReDim cAlbumMamezuArray.MamezuGroupObject(NewObjectNum - 1)
        End If

        For i = 0 To NewObjectNum - 1
            objToCopy = mGroupObject.colGroup(Index).Item(CStr(i + 1))

            If objToCopy Is Nothing Then
            Else
                objCopyed = New cGroup
                Call cAlbumObjectArray.cGroupCopy(objToCopy, objCopyed)
                cAlbumMamezuArray.MamezuGroupObject(i) = objCopyed

                objToCopy = Nothing
                objCopyed = Nothing
            End If
        Next i

        'Measure
        NewObjectNum = mMeasureObject.MeasureNum(Index)
        ' Measure objects, like groups, are copied here but are not read by GetMamezuMaxZorder.
        If NewObjectNum > 0 Then
            ReDim cAlbumMamezuArray.MamezuMeasureObject(NewObjectNum - 1)
        End If

        For i = 0 To NewObjectNum - 1
            objToCopy = mMeasureObject.colMeasure(Index).Item(CStr(i + 1))

            If objToCopy Is Nothing Then
            Else
                objCopyed = New cMeasure
                Call cAlbumObjectArray.cMeasureCopy(objToCopy, objCopyed)
                cAlbumMamezuArray.MamezuMeasureObject(i) = objCopyed

                objToCopy = Nothing
                objCopyed = Nothing
            End If
        Next i

        'Lead
        NewObjectNum = mLeadObject.LeadNum(Index)
        If NewObjectNum > 0 Then
            ReDim cAlbumMamezuArray.MamezuLeadObject(NewObjectNum - 1)
        End If

        For i = 0 To NewObjectNum - 1
            objToCopy = mLeadObject.colLead(Index).Item(CStr(i + 1))

            If objToCopy Is Nothing Then
            Else
                objCopyed = New cLead
                Call cAlbumObjectArray.cLeadCopy(objToCopy, objCopyed)
                cAlbumMamezuArray.MamezuLeadObject(i) = objCopyed

                objToCopy = Nothing
                objCopyed = Nothing
            End If
        Next i

        'ClipPic
        NewObjectNum = mClipPicObject.ClipPicNum(Index)
        If NewObjectNum > 0 Then
            ReDim cAlbumMamezuArray.MamezuClipPicObject(NewObjectNum - 1)
        End If

        For i = 0 To NewObjectNum - 1
            objToCopy = mClipPicObject.colClipPic(Index).Item(CStr(i + 1))

            If objToCopy Is Nothing Then
            Else
                ' Clip pictures are the only type copied with cClipPicCopyWithHandle rather than a
                ' plain copy routine.
                objCopyed = New cClipPic
                Call cAlbumObjectArray.cClipPicCopyWithHandle(objToCopy, objCopyed)
                cAlbumMamezuArray.MamezuClipPicObject(i) = objCopyed

                objToCopy = Nothing
                objCopyed = Nothing
            End If
        Next i

        '46面付
        cAlbumMamezuArray.tmMamezuCopyInfo.IsMamezuFileType = IsMamezuFileType 'マメズシンボルタイプ
        ' These settings come from form fields and are stored next to the copied objects, so the
        ' symbol type and its settings travel with the copy.
        cAlbumMamezuArray.tmMamezuCopyInfo.emMamezuPicArray = emMamezuPicArray 'マメズデータの拡張子
        cAlbumMamezuArray.tmMamezuCopyInfo.emMamezuSizeArray = emMamezuSizeArray 'マメズサイズ
        'マメズシンボルデータ
        If IsMamezuFileType = cAlbumMamezuArray.MamezuFileType.MM_MamezuBitmap Then
            ' The bitmap handle is duplicated, so the buffer has its own handle that is separate
            ' from this form's hMamezuBitmap.
            cAlbumMamezuArray.tmMamezuCopyInfo.hMamezuBitmap = cDrawPicture.CopyhBitmap(hMamezuBitmap)
        Else
            ' With no file name, CopyEnhMetaFile makes the copy an in-memory metafile. It returns
            ' 0 on failure.
            cAlbumMamezuArray.tmMamezuCopyInfo.hMamezuEMF = cAPIFunctions.CopyEnhMetaFile(hMamezuEMF, Nothing)
        End If
        '
        If (cAlbumMamezuArray.tmMamezuCopyInfo.hMamezuBitmap <> 0) Or _
            (cAlbumMamezuArray.tmMamezuCopyInfo.hMamezuEMF <> 0) Then
            ' HasInfo becomes True when either handle field is nonzero. Only one of the two fields
            ' is assigned above, chosen by IsMamezuFileType, so the other keeps whatever value it
            ' held before this call. Example: for a metafile symbol where CopyEnhMetaFile returns
            ' 0, HasInfo is True only if hMamezuBitmap was already nonzero.
            cAlbumMamezuArray.tmMamezuCopyInfo.HasInfo = True
        Else
            ' False means the buffer holds neither a bitmap nor a metafile handle. The copied
            ' objects stay in the buffer, and emMaxZorder is still set by the next statement.
            cAlbumMamezuArray.tmMamezuCopyInfo.HasInfo = False
        End If

        '面付レイアウト中に再定義
        cAlbumMamezuArray.tmMamezuCopyInfo.emMaxZorder = GetMamezuMaxZorder(1)

    End Sub

End Class
End Namespace

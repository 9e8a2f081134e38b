Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module cAlbumMultiPicCopyCut

    'Array to copy each object

    'Pic information

    'Copy original picture information
    Private Sub SubAlbumCopyPicInfo(ByVal PicNum As Integer, ByVal k As Integer)

        ' Copies picture PicNum's annotations, captions, layout and files into slot k of the
        ' multi-picture buffers. Callers must already have sized MultitmCutPicInfo and every
        ' MultiAlbum...Object outer array to include index k. Otherwise the ReDim of row k or the
        ' With block fails. Each annotation kind follows the same steps: read its count from row 0
        ' of the count array, size row k to that count, then copy each object into a new instance.
        Dim j As Integer
        Dim MaxNum As Integer
        Dim TmpObj1 As Object
        Dim TmpObj2 As Object


        'Write yoko text array
        '-------------------------------------------------------------------
        'Set the number of yoko text box
        MaxNum = cAlbumObjectArray.YokoTextBoxArray(0, PicNum)
        'If the number is over 0, 
        If MaxNum > 0 Then
            'Redefine each arrays
            ReDim MultiAlbumYokoTextBoxObject(k)(MaxNum - 1)
        End If

        'Get yoko textbox of the pic
        For j = 0 To MaxNum - 1
            ' Objects are looked up by the string key (PicNum - 1) * 1000 + j + 1. For example,
            ' picture 3, object 0 gives "2001", and picture 1, object 4 gives "5". One picture's
            ' keys stay apart from the next picture's only while its count is at most 1000.
            TmpObj1 = cAlbumObjectDraw.m_colYokoTextBox(0).Item(CStr((PicNum - 1) * 1000 + j + 1))
            ' A lookup that returns Nothing leaves slot j empty instead of moving later objects
            ' down. This keeps index j in row k tied to key j + 1 of the source.
            If Not (TmpObj1 Is Nothing) Then
                ' The buffer gets a new cTextBox filled by cTextBoxCopy, not the page's own
                ' object. Horizontal and vertical text boxes share this type.
                TmpObj2 = New cTextBox
                cAlbumObjectArray.cTextBoxCopy(TmpObj1, TmpObj2)
                'Store in array
                MultiAlbumYokoTextBoxObject(k)(j) = TmpObj2
            End If
            TmpObj1 = Nothing
            TmpObj2 = Nothing
        Next

        'Write balloon array
        '------------------------------------------------------
        'Set the number of lineballoon
        MaxNum = cAlbumObjectArray.LineBalloonArray(0, PicNum)
        'If the number is over 0, 
        If MaxNum > 0 Then
            'Set max value of array
            ReDim MultiAlbumLineBalloonObject(k)(MaxNum - 1)
        End If

        For j = 0 To MaxNum - 1
            'Get line balloon of the pic
            TmpObj1 = cAlbumObjectDraw.m_colLineBalloon(0).Item(CStr((PicNum - 1) * 1000 + j + 1))
            If Not (TmpObj1 Is Nothing) Then
                ' Balloons are copied into the balloon buffer here, between the yoko and tate text
                ' boxes. The buffer chosen depends only on which array is written, not on this
                ' order.
                TmpObj2 = New cLineBalloon
                cAlbumObjectArray.cLineBalloonCopy(TmpObj1, TmpObj2)
                'Store in array
                MultiAlbumLineBalloonObject(k)(j) = TmpObj2
            End If
            TmpObj1 = Nothing
            TmpObj2 = Nothing
        Next

        'Write tate text array
        'Set the number of tate textboxes
        MaxNum = cAlbumObjectArray.TateTextBoxArray(0, PicNum)
        'If the number is over 0, 
        If MaxNum > 0 Then
            'Set max value of array
            ReDim MultiAlbumTateTextBoxObject(k)(MaxNum - 1)
        End If

        For j = 0 To MaxNum - 1
            'Get tate textbox of the pic
            TmpObj1 = cAlbumObjectDraw.m_colTateTextBox(0).Item(CStr((PicNum - 1) * 1000 + j + 1))
            If Not (TmpObj1 Is Nothing) Then
                TmpObj2 = New cTextBox
                cAlbumObjectArray.cTextBoxCopy(TmpObj1, TmpObj2)
                'Store in array
                MultiAlbumTateTextBoxObject(k)(j) = TmpObj2
            End If
            TmpObj1 = Nothing
            TmpObj2 = Nothing
        Next

        'Write arrow array
        'Set the number of arrow
        MaxNum = cAlbumObjectArray.ArrowArray(0, PicNum)
        'If the number is over 0, 
        If MaxNum > 0 Then
            'Set max value of array
            ReDim MultiAlbumArrowObject(k)(MaxNum - 1)
        End If

        For j = 0 To MaxNum - 1
            'Get arrow of the pic
            TmpObj1 = cAlbumObjectDraw.m_colArrow(0).Item(CStr((PicNum - 1) * 1000 + j + 1))
            If Not (TmpObj1 Is Nothing) Then
                ' Arrows are stored as cLine and copied with cLineCopy, the same as lines and add
                ' lines.
                TmpObj2 = New cLine
                cAlbumObjectArray.cLineCopy(TmpObj1, TmpObj2)
                'Store in array
                MultiAlbumArrowObject(k)(j) = TmpObj2
            End If
            TmpObj1 = Nothing
            TmpObj2 = Nothing
        Next

        'Write ellipse array
        'Set the number of ellipses
        MaxNum = cAlbumObjectArray.EllipseArray(0, PicNum)
        'If the number is over 0, 
        If MaxNum > 0 Then
            'Set max value of array
            ReDim MultiAlbumEllipseObject(k)(MaxNum - 1)
        End If

        For j = 0 To MaxNum - 1
            'Get ellipse of the pic
            TmpObj1 = cAlbumObjectDraw.m_colEllipse(0).Item(CStr((PicNum - 1) * 1000 + j + 1))
            If Not (TmpObj1 Is Nothing) Then
                TmpObj2 = New cEllipse
                cAlbumObjectArray.cEllipseCopy(TmpObj1, TmpObj2)
                'Store in array
                MultiAlbumEllipseObject(k)(j) = TmpObj2
            End If
            TmpObj1 = Nothing
            TmpObj2 = Nothing
        Next

        'Write rect array
        'Set the number of Rects
        MaxNum = cAlbumObjectArray.RectArray(0, PicNum)
        'If the number is over 0, 
        If MaxNum > 0 Then
            'Set max value of array
            ReDim MultiAlbumRectObject(k)(MaxNum - 1)
        End If

        For j = 0 To MaxNum - 1
            'Get rect of the pic
            TmpObj1 = cAlbumObjectDraw.m_colRect(0).Item(CStr((PicNum - 1) * 1000 + j + 1))
            If Not (TmpObj1 Is Nothing) Then
                TmpObj2 = New cRect
                cAlbumObjectArray.cRectCopy(TmpObj1, TmpObj2)
                'Store in array
                MultiAlbumRectObject(k)(j) = TmpObj2
            End If
            TmpObj1 = Nothing
            TmpObj2 = Nothing
        Next

        'Write line array
        'Set the number of lines
        MaxNum = cAlbumObjectArray.LineArray(0, PicNum)
        'If the number is over 0, 
        If MaxNum > 0 Then
            'Set max value of array
            ReDim MultiAlbumLineObject(k)(MaxNum - 1)
        End If

        For j = 0 To MaxNum - 1
            'Get line of the pic
            TmpObj1 = cAlbumObjectDraw.m_colLine(0).Item(CStr((PicNum - 1) * 1000 + j + 1))
            If Not (TmpObj1 Is Nothing) Then
                TmpObj2 = New cLine
                cAlbumObjectArray.cLineCopy(TmpObj1, TmpObj2)
                'Store in array
                MultiAlbumLineObject(k)(j) = TmpObj2
            End If
            TmpObj1 = Nothing
            TmpObj2 = Nothing
        Next

        'Write Brackets array
        'Set the number of Brackets
        MaxNum = cAlbumObjectArray.BracketsArray(0, PicNum)
        'If the number is over 0, 
        If MaxNum > 0 Then
            'Set max value of array
            ReDim MultiAlbumBracketsObject(k)(MaxNum - 1)
        End If

        For j = 0 To MaxNum - 1
            'Get brackets of the pic
            TmpObj1 = cAlbumObjectDraw.m_colBrackets(0).Item(CStr((PicNum - 1) * 1000 + j + 1))
            If Not (TmpObj1 Is Nothing) Then
                ' Brackets, curly braces and left brackets are all stored as cRect and copied with
                ' cRectCopy, like rectangles.
                TmpObj2 = New cRect
                cAlbumObjectArray.cRectCopy(TmpObj1, TmpObj2)
                'Store in array
                MultiAlbumBracketsObject(k)(j) = TmpObj2
            End If
            TmpObj1 = Nothing
            TmpObj2 = Nothing
        Next

        'Write CurlyBrace array
        'Set the number of CurlyBrace
        MaxNum = cAlbumObjectArray.CurlyBraceArray(0, PicNum)
        'If the number is over 0, 
        If MaxNum > 0 Then
            'Set max value of array
            ReDim MultiAlbumCurlyBraceObject(k)(MaxNum - 1)
        End If

        For j = 0 To MaxNum - 1
            'Get curly brace of the pic
            TmpObj1 = cAlbumObjectDraw.m_colCurlyBrace(0).Item(CStr((PicNum - 1) * 1000 + j + 1))
            If Not (TmpObj1 Is Nothing) Then
                TmpObj2 = New cRect
                cAlbumObjectArray.cRectCopy(TmpObj1, TmpObj2)
                'Store in array
                MultiAlbumCurlyBraceObject(k)(j) = TmpObj2
            End If
            TmpObj1 = Nothing
            TmpObj2 = Nothing
        Next

        'Write LeftBracket array
        'Set the number of LeftBracket
        MaxNum = cAlbumObjectArray.LeftBracketArray(0, PicNum)
        'If the number is over 0, 
        If MaxNum > 0 Then
            'Set max value of array
            ReDim MultiAlbumLeftBracketObject(k)(MaxNum - 1)
        End If

        For j = 0 To MaxNum - 1
            'Get left bracket of the pic
            TmpObj1 = cAlbumObjectDraw.m_colLeftBracket(0).Item(CStr((PicNum - 1) * 1000 + j + 1))
            If Not (TmpObj1 Is Nothing) Then
                TmpObj2 = New cRect
                cAlbumObjectArray.cRectCopy(TmpObj1, TmpObj2)
                'Store in array
                MultiAlbumLeftBracketObject(k)(j) = TmpObj2
            End If
            TmpObj1 = Nothing
            TmpObj2 = Nothing
        Next

        'Write clippic array
        'Set the number of cliping pic
        MaxNum = cAlbumObjectArray.ClipPicArray(0, PicNum)
        'If the number is over 0, 
        If MaxNum > 0 Then
            'Set max value of array
            ReDim MultiAlbumClipPicObject(k)(MaxNum - 1)
        End If

        'Get clip pic of the pic
        For j = 0 To MaxNum - 1
            TmpObj1 = cAlbumObjectDraw.m_colClipPic(0).Item(CStr((PicNum - 1) * 1000 + j + 1))
            If Not (TmpObj1 Is Nothing) Then
                TmpObj2 = New cClipPic

                ' This member is late bound. The copy gets its own board only when the source has
                ' one, and the board is created before cClipPicCopy runs.
                If TmpObj1.m_cBKBoard IsNot Nothing Then
                    TmpObj2.m_cBKboard = New cBKBoard
                End If

                ' The file sent to the work folder is named by the copy's FileName, so that file
                ' copy has to stay after this call.
                cAlbumObjectArray.cClipPicCopy(TmpObj1, TmpObj2)
                'Store in array
                MultiAlbumClipPicObject(k)(j) = TmpObj2

                'Copy clip pic file to Work folder
                cAlbumPageEdit.CopyClipPicFileToWorkFolder(TmpObj2.FileName)

            End If
            TmpObj1 = Nothing
            TmpObj2 = Nothing
        Next

        'Set the number of polygons
        MaxNum = cAlbumObjectArray.PolygonArray(0, PicNum)
        If MaxNum > 0 Then
            'Set max value of array
            ReDim MultiAlbumPolygonObject(k)(MaxNum - 1)
        End If

        'Write polygon array
        'Get polygon of the pic
        For j = 0 To MaxNum - 1
            TmpObj1 = cAlbumObjectDraw.m_colPolygon(0).Item(CStr((PicNum - 1) * 1000 + j + 1))
            If Not (TmpObj1 Is Nothing) Then
                TmpObj2 = New cPolygon
                cAlbumObjectArray.cPolygonCopy(TmpObj1, TmpObj2)
                'Store in array
                MultiAlbumPolygonObject(k)(j) = TmpObj2
            End If
            TmpObj1 = Nothing
            TmpObj2 = Nothing
        Next

        'Write pole array
        'Set the number of poles
        MaxNum = cAlbumObjectArray.PoleArray(0, PicNum)
        If MaxNum > 0 Then
            'Set max value of array
            ReDim MultiAlbumPoleObject(k)(MaxNum - 1)
        End If
        'Get pole of the pic
        For j = 0 To MaxNum - 1
            TmpObj1 = cAlbumObjectDraw.m_colPole(0).Item(CStr((PicNum - 1) * 1000 + j + 1))
            If Not (TmpObj1 Is Nothing) Then
                TmpObj2 = New cPole
                cAlbumObjectArray.cPoleCopy(TmpObj1, TmpObj2)
                'Store in array
                MultiAlbumPoleObject(k)(j) = TmpObj2
            End If
            TmpObj1 = Nothing
            TmpObj2 = Nothing
        Next

        'Set the number of group
        MaxNum = cAlbumObjectArray.GroupArray(0, PicNum)
        If MaxNum > 0 Then
            'Set max value of array
            ReDim MultiAlbumGroupObject(k)(MaxNum - 1)
        End If

        'Write group array
        'Get group of the pic
        For j = 0 To MaxNum - 1
            TmpObj1 = cAlbumObjectDraw.m_colGroup(0).Item(CStr((PicNum - 1) * 1000 + j + 1))
            If Not (TmpObj1 Is Nothing) Then
                TmpObj2 = New cGroup
                cAlbumObjectArray.cGroupCopy(TmpObj1, TmpObj2)
                'Store in array
                MultiAlbumGroupObject(k)(j) = TmpObj2
            End If
            TmpObj1 = Nothing
            TmpObj2 = Nothing
        Next

        'Set the number of measure
        MaxNum = cAlbumObjectArray.MeasureArray(0, PicNum)
        If MaxNum > 0 Then
            'Set max value of array
            ReDim MultiAlbumMeasureObject(k)(MaxNum - 1)
        End If

        'Write measure array
        For j = 0 To MaxNum - 1
            'Get measure of the pic
            TmpObj1 = cAlbumObjectDraw.m_colMeasure(0).Item(CStr((PicNum - 1) * 1000 + j + 1))
            ' Measures and leads go into the buffer straight after the copy, in the same way as
            ' the other kinds.
            If Not (TmpObj1 Is Nothing) Then
                TmpObj2 = New cMeasure
                cAlbumObjectArray.cMeasureCopy(TmpObj1, TmpObj2)
                MultiAlbumMeasureObject(k)(j) = TmpObj2
            End If
            TmpObj1 = Nothing
            TmpObj2 = Nothing
        Next

        'Write lead array
        'Set the number of leads
        MaxNum = cAlbumObjectArray.LeadArray(0, PicNum)
        If MaxNum > 0 Then
            'Set max value of array
            ReDim MultiAlbumLeadObject(k)(MaxNum - 1)
        End If

        For j = 0 To MaxNum - 1
            'Get lead of the pic
            TmpObj1 = cAlbumObjectDraw.m_colLead(0).Item(CStr((PicNum - 1) * 1000 + j + 1))
            If Not (TmpObj1 Is Nothing) Then
                TmpObj2 = New cLead
                cAlbumObjectArray.cLeadCopy(TmpObj1, TmpObj2)
                MultiAlbumLeadObject(k)(j) = TmpObj2
            End If
            TmpObj1 = Nothing
            TmpObj2 = Nothing
        Next

        'Write add line array
        MaxNum = cAlbumObjectArray.AddLineArray(0, PicNum)
        'If the number is over 0, 
        If MaxNum > 0 Then
            'Set max value of array
            ReDim MultiAlbumAddLineObject(k)(MaxNum - 1)
        End If

        For j = 0 To MaxNum - 1
            'Get add line of the pic
            TmpObj1 = cAlbumObjectDraw.m_colAddLine(0).Item(CStr((PicNum - 1) * 1000 + j + 1))
            If Not (TmpObj1 Is Nothing) Then
                TmpObj2 = New cLine
                cAlbumObjectArray.cLineCopy(TmpObj1, TmpObj2)
                MultiAlbumAddLineObject(k)(j) = TmpObj2
            End If
            TmpObj1 = Nothing
            TmpObj2 = Nothing
        Next


        'Holding the original picture information
        With MultitmCutPicInfo(k)
            ' The source picture number is kept with the buffered data, so every later field here
            ' can be traced back to that picture.
            .PicNum = PicNum
            .PicName = cPublicVar.PicArray(PicNum)
            .TitleString = cPublicVar.TitleArray(PicNum)
            .CommentString = cPublicVar.CommentArray(PicNum)
            .RTFTitleString = cPublicVar.RTFTitleArray(PicNum)
            .RTFCommentString = cPublicVar.RTFCommentArray(PicNum)

            'Mamezu file name
            .MamezuPicName = cAlbumMamezuArray.MamezuPicArray(PicNum)

            'Show mamezu flag
            .FlagMamezuShow = cAlbumMamezuArray.MamezuShowArray(PicNum)

            'Mamezu size
            .MamezuSize = cAlbumMamezuArray.MamezuSizeArray(PicNum)

            ' The thumbnail is not carried over. It is set to 0 for every buffered picture.
            .CutAlbumThumbBitmap = 0

            ' The size rate and alignments are indexed by PicNum. The real sizes below are looked
            ' up by the page that holds the picture.
            .PicSizeRate = cPicSizeRate.m_PicSizeRates(PicNum)
            .PicAlignH = cPicSizeRate.m_PicAlignH(PicNum)
            .PicAlignV = cPicSizeRate.m_PicAlignV(PicNum)

            .tmpAlbumPicInfo = cPublicVar.m_AlbumPicInfo(PicNum)
            .tmpAlbumTempDataFolderPath = cPublicVar.m_AlbumTempDataFolderPath

            '2.0.0
            'Real size data of picture and mamezu
            cAlbumObjectDraw.GetAlbumPictureSize(cPageAttribute.GetPicPageNum(PicNum), .PicRectSize,
                                                 cPublicVar.m_FlagPaperSize, True)
            ' Both real sizes depend on the picture's page and on the current paper size flag. The
            ' last argument of GetAlbumPictureSize is passed as True only for the picture size.
            cAlbumLayout.GetMamezuRealSize(cPageAttribute.GetPicPageNum(PicNum), .MamezuRectSize,
                                           cPublicVar.m_FlagPaperSize)
        End With


        'When there is a pic file
        If cPublicVar.PicArray(PicNum) <> "" Then
            'Copy album pic file to Work folder
            cAlbumPageEdit.CopyAlbumPicFileToWorkFolder(cPublicVar.PicArray(PicNum))
        End If

        'And if there is Mamezu File
        'Read number of page where the picture is
        j = cPageAttribute.GetPicPageNum(PicNum)
        'When comment is checked and mamezu is shown
        If cPageAttribute.GetFlagComment(j) _
                    AndAlso cPageAttribute.GetMamezuShow(j) Then
            'if there is a mamezu file
            'When mamezu is checked
            If (PicNum >= 1 Or PicNum <= cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuShowArray, 0)) Then
                ' A mamezu file is copied only when three things hold: the picture's page has
                ' comments on, that page shows mamezu, and this picture's own show flag is set. At
                ' this point j holds the page number, not a loop index.
                If cAlbumMamezuArray.MamezuShowArray(PicNum) Then
                    'Copy Mamezu Pic file Name to Pic Work Folder
                    cAlbumPageEdit.CopyMamezuFileToWorkFolder(cAlbumMamezuArray.MamezuPicArray(PicNum))
                End If
            End If
        End If

        'Set to dirty
        cAlbum1.SetAlbumDirty()

    End Sub


End Module
End Namespace

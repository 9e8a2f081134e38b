' Keeps, for each album picture, the name, visibility and size of its sketch file, plus one shared
' copy buffer that holds a sketch's drawing objects and image so they can be pasted onto another
' picture. A copy starts in AlbumMamezuObjectCopyWithFile. It first empties the buffer with
' DeleteMamezuCopyObject, then reads each object kind through AlbumCount, AlbumCol and Key, makes
' independent copies with NewObjectOf and CopyObject, and loads the sketch file into a GDI bitmap
' or metafile handle. A paste goes through AlbumMamezuPasteObjectWithFile. It checks HasInfo,
' copies the buffered objects into the album again through PasteBufferToAlbum, and writes the
' image as a new file named by MakeMamezuFileName. PasteFormerMamezuObject borrows the same
' buffers for a moment and restores them, so any pending copy survives.
Option Strict Off
Option Explicit On
Imports System.IO
Namespace FreePhotomasterPro.NET
''' <summary>
''' The sketches (豆図) of the album pictures: for each picture its sketch file, size and whether it
''' is shown, and the copy buffer of a sketch with its drawing objects for copying it from one
''' picture to another.
''' </summary>
Module cAlbumMamezuArray

    ''' <summary>
    ''' Kept per picture in MamezuSizeArray; a copy records it and a paste writes it back unchanged.
    ''' </summary>
    Public Enum EnumMamezuSize
        MM_Large = 0
        MM_Medium = 1
        MM_Small = 2
        MM_Minimum = 3
    End Enum

    ''' <summary>
    ''' The copy sets this from the sketch file's extension: ".EMF" in any letter case gives
    ''' MM_MamezuEMF, and every other extension gives the bitmap type.
    ''' </summary>
    Public Enum MamezuFileType
        MM_MamezuBitmap = 0
        MM_MamezuEMF = 1
    End Enum

    ''' <summary>
    ''' Whether the photo editor was opened on a picture or on its sketch.
    ''' </summary>
    Public Enum CallCommentInfo
        MM_FromPic = 0
        MM_FromMamezu = 1
    End Enum

    ''' <summary>
    ''' A copied sketch: its file type, file name, size, image (a bitmap or enhanced metafile
    ''' handle) and the highest z-order of its objects.
    ''' </summary>
    Public Structure MamezuCopyInfo
        ''' <summary>
        ''' Pasting is refused while this is False; the copy sets it when it holds an image handle
        ''' or at least one non-empty kind buffer.
        ''' </summary>
        Dim HasInfo As Boolean
        Dim IsMamezuFileType As MamezuFileType
        Dim emMamezuPicArray As String
        Dim emMamezuSizeArray As EnumMamezuSize
        ''' <summary>
        ''' After a copy, at most one of these two handles is non-zero, because both are zeroed
        ''' first and only the branch chosen by the file extension fills one.
        ''' </summary>
        Dim hMamezuBitmap As Integer
        Dim hMamezuEMF As Integer
        ''' <summary>
        ''' Filled during the copy from GetMaxZorder for the sketch objects of the copied picture.
        ''' </summary>
        Dim emMaxZorder As Integer
    End Structure

    ''' <summary>
    ''' Sub-folders of the album data folder for the sketch files and for the sketch being edited;
    ''' both end with the path separator.
    ''' </summary>
    Public MamezuFolder As String = "illust" & Path.DirectorySeparatorChar
    Public MamezuWorkFolder As String = "work" & Path.DirectorySeparatorChar

    Public CallCommentInfoFrom As CallCommentInfo
    ''' <summary>
    ''' The highest sketch file number used; new sketch files are named "d" + 5 digits.
    ''' </summary>
    Public m_MaxMamezuNum As Integer

    ''' <summary>
    ''' Per album picture: the sketch file name (empty for none), whether it is shown, its size.
    ''' </summary>
    Public MamezuPicArray() As String
    Public MamezuShowArray() As Boolean
    Public MamezuSizeArray() As EnumMamezuSize

    ''' <summary>
    ''' One buffer is shared by the whole program: each copy replaces the previous contents, and a
    ''' paste does not reset it, so one copy can be pasted onto several pictures.
    ''' </summary>
    Public tmMamezuCopyInfo As MamezuCopyInfo

    ''' <summary>
    ''' The copied drawing objects of a sketch, by kind.
    ''' </summary>
    Public MamezuYokoTextBoxObject() As Object
    Public MamezuTateTextBoxObject() As Object
    Public MamezuLineBalloonObject() As Object
    Public MamezuArrowObject() As Object
    Public MamezuEllipseObject() As Object
    Public MamezuRectObject() As Object
    Public MamezuLineObject() As Object
    Public MamezuBracketsObject() As Object
    Public MamezuCurlyBraceObject() As Object
    Public MamezuLeftBracketObject() As Object
    Public MamezuClipPicObject() As Object
    Public MamezuPolygonObject() As Object
    Public MamezuPoleObject() As Object
    Public MamezuGroupObject() As Object
    Public MamezuMeasureObject() As Object
    Public MamezuLeadObject() As Object
    Public MamezuAddLineObject() As Object

    ''' <summary>
    ''' A new sketch file name: "d", the next sketch number in 5 digits, then strTail (the rest of
    ''' the former name); a metafile gets the .emf extension.
    ''' </summary>
    Public Function MakeMamezuFileName(ByVal strTail As String, ByVal PicType As mClipBoard.EnumPicType) As String
        ' The counter is raised before the name is built, so the returned name always uses a
        ' number above every earlier one.
        m_MaxMamezuNum = m_MaxMamezuNum + 1
        Dim tail As String = strTail
        ' Only metafiles have their extension replaced; for a bitmap the tail keeps whatever
        ' extension it already has.
        If PicType = mClipBoard.EnumPicType.MM_EnhMetaFile Then tail = Path.ChangeExtension(tail, ".emf")
        ' Example: m_MaxMamezuNum 41, strTail "abc.bmp", metafile type gives the tail "abc.emf"
        ' and the name "d00042abc.emf".
        Return "d" & m_MaxMamezuNum.ToString("00000") & tail
    End Function

    ''' <summary>
    ''' Empties the copy buffer and frees the copied image.
    ''' </summary>
    Public Sub DeleteMamezuCopyObject()
        ' Erase sets each kind array to Nothing, which is also what BufferOf and IsBufferNotEmpty
        ' then see as an empty buffer.
        Erase MamezuYokoTextBoxObject, MamezuTateTextBoxObject, MamezuLineBalloonObject, MamezuArrowObject
        Erase MamezuEllipseObject, MamezuRectObject, MamezuLineObject, MamezuBracketsObject
        Erase MamezuCurlyBraceObject, MamezuLeftBracketObject, MamezuClipPicObject, MamezuPolygonObject
        Erase MamezuPoleObject, MamezuGroupObject, MamezuMeasureObject, MamezuLeadObject, MamezuAddLineObject
        With tmMamezuCopyInfo
            ' The GDI handles are released before being zeroed; zeroing them afterwards keeps a
            ' second call from releasing the same handle twice.
            If .hMamezuBitmap <> 0 Then cAPIFunctions.DeleteObject(.hMamezuBitmap)
            If .hMamezuEMF <> 0 Then cAPIFunctions.DeleteEnhMetaFile(.hMamezuEMF)
            .hMamezuBitmap = 0
            .hMamezuEMF = 0
            ' Clearing HasInfo makes AlbumMamezuPasteObjectWithFile do nothing until the next
            ' copy.
            .HasInfo = False
            .emMamezuPicArray = String.Empty
            .emMaxZorder = 0
        End With
    End Sub

    ''' <summary>
    ''' The kinds of objects of a sketch: the collection of the album's sketches, the count array
    ''' of cAlbumObjectArray, a new empty object, and how to copy one.
    ''' </summary>
    Private Function NewObjectOf(ByVal t As EnumObjectSelect) As Object
        ' Several kinds share one class: both text box kinds use cTextBox, arrow, line and added
        ' line use cLine, and rectangle and the three bracket kinds use cRect. Group and measure
        ' are not here because callers handle them separately.
        Select Case t
            Case EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox : Return New cTextBox
            Case EnumObjectSelect.mm_LineBalloon : Return New cLineBalloon
            Case EnumObjectSelect.mm_Arrow, EnumObjectSelect.mm_Line, EnumObjectSelect.mm_AddLine : Return New cLine
            Case EnumObjectSelect.mm_Ellipse : Return New cEllipse
            Case EnumObjectSelect.mm_Rect, EnumObjectSelect.mm_Brackets, EnumObjectSelect.mm_CurlyBrace, EnumObjectSelect.mm_LeftBracket : Return New cRect
            Case EnumObjectSelect.mm_ClipPic : Return New cClipPic
            Case EnumObjectSelect.mm_Polygon : Return New cPolygon
            Case EnumObjectSelect.mm_Pole : Return New cPole
            Case EnumObjectSelect.mm_Lead : Return New cLead
        End Select
        ' Reached for any kind not listed above; callers then pass Nothing on to CopyObject.
        Return Nothing
    End Function

    ''' <summary>
    ''' Copies the fields of src into the new dst through the matching cAlbumObjectArray routine,
    ''' pairing kinds with classes exactly as NewObjectOf does; a kind with no case leaves dst
    ''' untouched.
    ''' </summary>
    Private Sub CopyObject(ByVal t As EnumObjectSelect, ByVal src As Object, ByVal dst As Object)
        Select Case t
            Case EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox : cAlbumObjectArray.cTextBoxCopy(src, dst)
            Case EnumObjectSelect.mm_LineBalloon : cAlbumObjectArray.cLineBalloonCopy(src, dst)
            Case EnumObjectSelect.mm_Arrow, EnumObjectSelect.mm_Line, EnumObjectSelect.mm_AddLine : cAlbumObjectArray.cLineCopy(src, dst)
            Case EnumObjectSelect.mm_Ellipse : cAlbumObjectArray.cEllipseCopy(src, dst)
            Case EnumObjectSelect.mm_Rect, EnumObjectSelect.mm_Brackets, EnumObjectSelect.mm_CurlyBrace, EnumObjectSelect.mm_LeftBracket : cAlbumObjectArray.cRectCopy(src, dst)
            ' Clip pictures use the "WithHandle" copy, unlike every other kind.
            Case EnumObjectSelect.mm_ClipPic : cAlbumObjectArray.cClipPicCopyWithHandle(src, dst)
            Case EnumObjectSelect.mm_Polygon : cAlbumObjectArray.cPolygonCopy(src, dst)
            Case EnumObjectSelect.mm_Pole : cAlbumObjectArray.cPoleCopy(src, dst)
            Case EnumObjectSelect.mm_Lead : cAlbumObjectArray.cLeadCopy(src, dst)
        End Select
    End Sub

    ''' <summary>
    ''' The fifteen kinds walked by copy, paste and the emptiness check; groups and measurements are
    ''' kept outside this list and handled one by one.
    ''' </summary>
    Private ReadOnly Kinds() As EnumObjectSelect = {EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox, EnumObjectSelect.mm_LineBalloon, _
        EnumObjectSelect.mm_Arrow, EnumObjectSelect.mm_Ellipse, EnumObjectSelect.mm_Rect, EnumObjectSelect.mm_Line, EnumObjectSelect.mm_Brackets, _
        EnumObjectSelect.mm_CurlyBrace, EnumObjectSelect.mm_LeftBracket, EnumObjectSelect.mm_ClipPic, EnumObjectSelect.mm_Polygon, _
        EnumObjectSelect.mm_Pole, EnumObjectSelect.mm_Lead, EnumObjectSelect.mm_AddLine}

    ''' <summary>
    ''' Returns the album's collection for the kind, taken at index 1, keyed by the strings built by
    ''' Key; Nothing for a kind it does not list.
    ''' </summary>
    Private Function AlbumCol(ByVal t As EnumObjectSelect) As Hashtable
        Select Case t
            Case EnumObjectSelect.mm_YokoTextBox : Return cAlbumObjectDraw.m_colYokoTextBox(1)
            Case EnumObjectSelect.mm_TateTextBox : Return cAlbumObjectDraw.m_colTateTextBox(1)
            Case EnumObjectSelect.mm_LineBalloon : Return cAlbumObjectDraw.m_colLineBalloon(1)
            Case EnumObjectSelect.mm_Arrow : Return cAlbumObjectDraw.m_colArrow(1)
            Case EnumObjectSelect.mm_Ellipse : Return cAlbumObjectDraw.m_colEllipse(1)
            Case EnumObjectSelect.mm_Rect : Return cAlbumObjectDraw.m_colRect(1)
            Case EnumObjectSelect.mm_Line : Return cAlbumObjectDraw.m_colLine(1)
            Case EnumObjectSelect.mm_Brackets : Return cAlbumObjectDraw.m_colBrackets(1)
            Case EnumObjectSelect.mm_CurlyBrace : Return cAlbumObjectDraw.m_colCurlyBrace(1)
            Case EnumObjectSelect.mm_LeftBracket : Return cAlbumObjectDraw.m_colLeftBracket(1)
            Case EnumObjectSelect.mm_ClipPic : Return cAlbumObjectDraw.m_colClipPic(1)
            Case EnumObjectSelect.mm_Polygon : Return cAlbumObjectDraw.m_colPolygon(1)
            Case EnumObjectSelect.mm_Pole : Return cAlbumObjectDraw.m_colPole(1)
            Case EnumObjectSelect.mm_Lead : Return cAlbumObjectDraw.m_colLead(1)
            Case EnumObjectSelect.mm_AddLine : Return cAlbumObjectDraw.m_colAddLine(1)
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads row 1 of the kind's count array for picture PicNum. Any exception, such as an index
    ''' out of range or an array not yet created, is swallowed, and the count is read as 0.
    ''' </summary>
    Private Function AlbumCount(ByVal t As EnumObjectSelect, ByVal PicNum As Integer) As Integer
        Try
            Select Case t
                Case EnumObjectSelect.mm_YokoTextBox : Return cAlbumObjectArray.YokoTextBoxArray(1, PicNum)
                Case EnumObjectSelect.mm_TateTextBox : Return cAlbumObjectArray.TateTextBoxArray(1, PicNum)
                Case EnumObjectSelect.mm_LineBalloon : Return cAlbumObjectArray.LineBalloonArray(1, PicNum)
                Case EnumObjectSelect.mm_Arrow : Return cAlbumObjectArray.ArrowArray(1, PicNum)
                Case EnumObjectSelect.mm_Ellipse : Return cAlbumObjectArray.EllipseArray(1, PicNum)
                Case EnumObjectSelect.mm_Rect : Return cAlbumObjectArray.RectArray(1, PicNum)
                Case EnumObjectSelect.mm_Line : Return cAlbumObjectArray.LineArray(1, PicNum)
                Case EnumObjectSelect.mm_Brackets : Return cAlbumObjectArray.BracketsArray(1, PicNum)
                Case EnumObjectSelect.mm_CurlyBrace : Return cAlbumObjectArray.CurlyBraceArray(1, PicNum)
                Case EnumObjectSelect.mm_LeftBracket : Return cAlbumObjectArray.LeftBracketArray(1, PicNum)
                Case EnumObjectSelect.mm_ClipPic : Return cAlbumObjectArray.ClipPicArray(1, PicNum)
                Case EnumObjectSelect.mm_Polygon : Return cAlbumObjectArray.PolygonArray(1, PicNum)
                Case EnumObjectSelect.mm_Pole : Return cAlbumObjectArray.PoleArray(1, PicNum)
                Case EnumObjectSelect.mm_Lead : Return cAlbumObjectArray.LeadArray(1, PicNum)
                Case EnumObjectSelect.mm_AddLine : Return cAlbumObjectArray.AddLineArray(1, PicNum)
            End Select
        Catch
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Writes the count into the same row-1 slot that AlbumCount reads, with no exception handling,
    ''' so PicNum must be within the array bounds.
    ''' </summary>
    Private Sub SetAlbumCount(ByVal t As EnumObjectSelect, ByVal PicNum As Integer, ByVal n As Integer)
        Select Case t
            Case EnumObjectSelect.mm_YokoTextBox : cAlbumObjectArray.YokoTextBoxArray(1, PicNum) = n
            Case EnumObjectSelect.mm_TateTextBox : cAlbumObjectArray.TateTextBoxArray(1, PicNum) = n
            Case EnumObjectSelect.mm_LineBalloon : cAlbumObjectArray.LineBalloonArray(1, PicNum) = n
            Case EnumObjectSelect.mm_Arrow : cAlbumObjectArray.ArrowArray(1, PicNum) = n
            Case EnumObjectSelect.mm_Ellipse : cAlbumObjectArray.EllipseArray(1, PicNum) = n
            Case EnumObjectSelect.mm_Rect : cAlbumObjectArray.RectArray(1, PicNum) = n
            Case EnumObjectSelect.mm_Line : cAlbumObjectArray.LineArray(1, PicNum) = n
            Case EnumObjectSelect.mm_Brackets : cAlbumObjectArray.BracketsArray(1, PicNum) = n
            Case EnumObjectSelect.mm_CurlyBrace : cAlbumObjectArray.CurlyBraceArray(1, PicNum) = n
            Case EnumObjectSelect.mm_LeftBracket : cAlbumObjectArray.LeftBracketArray(1, PicNum) = n
            Case EnumObjectSelect.mm_ClipPic : cAlbumObjectArray.ClipPicArray(1, PicNum) = n
            Case EnumObjectSelect.mm_Polygon : cAlbumObjectArray.PolygonArray(1, PicNum) = n
            Case EnumObjectSelect.mm_Pole : cAlbumObjectArray.PoleArray(1, PicNum) = n
            Case EnumObjectSelect.mm_Lead : cAlbumObjectArray.LeadArray(1, PicNum) = n
            Case EnumObjectSelect.mm_AddLine : cAlbumObjectArray.AddLineArray(1, PicNum) = n
        End Select
    End Sub

    ''' <summary>
    ''' Returns the module-level buffer array itself, not a copy, so callers see and share the same
    ''' array.
    ''' </summary>
    Private Function BufferOf(ByVal t As EnumObjectSelect) As Object()
        Select Case t
            Case EnumObjectSelect.mm_YokoTextBox : Return MamezuYokoTextBoxObject
            Case EnumObjectSelect.mm_TateTextBox : Return MamezuTateTextBoxObject
            Case EnumObjectSelect.mm_LineBalloon : Return MamezuLineBalloonObject
            Case EnumObjectSelect.mm_Arrow : Return MamezuArrowObject
            Case EnumObjectSelect.mm_Ellipse : Return MamezuEllipseObject
            Case EnumObjectSelect.mm_Rect : Return MamezuRectObject
            Case EnumObjectSelect.mm_Line : Return MamezuLineObject
            Case EnumObjectSelect.mm_Brackets : Return MamezuBracketsObject
            Case EnumObjectSelect.mm_CurlyBrace : Return MamezuCurlyBraceObject
            Case EnumObjectSelect.mm_LeftBracket : Return MamezuLeftBracketObject
            Case EnumObjectSelect.mm_ClipPic : Return MamezuClipPicObject
            Case EnumObjectSelect.mm_Polygon : Return MamezuPolygonObject
            Case EnumObjectSelect.mm_Pole : Return MamezuPoleObject
            Case EnumObjectSelect.mm_Lead : Return MamezuLeadObject
            Case EnumObjectSelect.mm_AddLine : Return MamezuAddLineObject
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' The counterpart of BufferOf; passing Nothing empties that kind's buffer.
    ''' </summary>
    Private Sub SetBuffer(ByVal t As EnumObjectSelect, ByVal arr() As Object)
        Select Case t
            Case EnumObjectSelect.mm_YokoTextBox : MamezuYokoTextBoxObject = arr
            Case EnumObjectSelect.mm_TateTextBox : MamezuTateTextBoxObject = arr
            Case EnumObjectSelect.mm_LineBalloon : MamezuLineBalloonObject = arr
            Case EnumObjectSelect.mm_Arrow : MamezuArrowObject = arr
            Case EnumObjectSelect.mm_Ellipse : MamezuEllipseObject = arr
            Case EnumObjectSelect.mm_Rect : MamezuRectObject = arr
            Case EnumObjectSelect.mm_Line : MamezuLineObject = arr
            Case EnumObjectSelect.mm_Brackets : MamezuBracketsObject = arr
            Case EnumObjectSelect.mm_CurlyBrace : MamezuCurlyBraceObject = arr
            Case EnumObjectSelect.mm_LeftBracket : MamezuLeftBracketObject = arr
            Case EnumObjectSelect.mm_ClipPic : MamezuClipPicObject = arr
            Case EnumObjectSelect.mm_Polygon : MamezuPolygonObject = arr
            Case EnumObjectSelect.mm_Pole : MamezuPoleObject = arr
            Case EnumObjectSelect.mm_Lead : MamezuLeadObject = arr
            Case EnumObjectSelect.mm_AddLine : MamezuAddLineObject = arr
        End Select
    End Sub

    ''' <summary>
    ''' Gives each picture its own block of ObjectNumPerPic keys. For example, with a block size of
    ''' 100, picture 3 and object 2 give (3 - 1) * 100 + 2 = "202". The object index i starts at 1.
    ''' </summary>
    Private Function Key(ByVal PicNum As Integer, ByVal i As Integer) As String
        Return CStr((PicNum - 1) * cAlbumObjectArray.ObjectNumPerPic + i)
    End Function

    ''' <summary>
    ''' Copies the sketch of album picture PicNum into the copy buffer: a copy of each of its
    ''' drawing objects, of its groups and measurements, and of its sketch image.
    ''' </summary>
    Public Sub AlbumMamezuObjectCopyWithFile(ByVal PicNum As Integer)
        ' The old buffer and its image handles are freed first, so a new copy never mixes with the
        ' previous one or leaks its handles.
        DeleteMamezuCopyObject()
        For Each t As EnumObjectSelect In Kinds
            Dim n As Integer = AlbumCount(t, PicNum)
            Dim col As Hashtable = AlbumCol(t)
            ' A kind with no objects, or with no album collection, keeps the Nothing left by
            ' DeleteMamezuCopyObject.
            If n <= 0 Or col Is Nothing Then Continue For
            ' The array is sized to the stored count, and slot i holds object key i + 1. A key
            ' missing from the collection leaves a Nothing gap, so positions match the album keys.
            Dim arr(n - 1) As Object
            For i As Integer = 0 To n - 1
                ' A Hashtable returns Nothing for a missing key, which the next line skips.
                Dim src As Object = col(Key(PicNum, i + 1))
                If src Is Nothing Then Continue For
                Dim dst As Object = NewObjectOf(t)
                CopyObject(t, src, dst)
                arr(i) = dst
            Next i
            ' The buffer holds new objects, not the album's own, so later edits to the album
            ' picture do not change what will be pasted.
            SetBuffer(t, arr)
        Next
        ' Both counts start at 0, so if reading either array fails, that part is simply skipped.
        Dim ng As Integer = 0, nm As Integer = 0
        Try
            ng = cAlbumObjectArray.GroupArray(1, PicNum)
            nm = cAlbumObjectArray.MeasureArray(1, PicNum)
        Catch
        End Try
        ' Groups and measurements follow the same slot-for-key layout as the other kinds, but use
        ' their own classes and copy routines.
        If ng > 0 And cAlbumObjectDraw.m_colGroup(1) IsNot Nothing Then
            ReDim MamezuGroupObject(ng - 1)
            For i As Integer = 0 To ng - 1
                Dim src As cGroup = cAlbumObjectDraw.m_colGroup(1)(Key(PicNum, i + 1))
                If src Is Nothing Then Continue For
                Dim dst As New cGroup
                cAlbumObjectArray.cGroupCopy(src, dst)
                MamezuGroupObject(i) = dst
            Next i
        End If
        If nm > 0 And cAlbumObjectDraw.m_colMeasure(1) IsNot Nothing Then
            ReDim MamezuMeasureObject(nm - 1)
            For i As Integer = 0 To nm - 1
                Dim src As cMeasure = cAlbumObjectDraw.m_colMeasure(1)(Key(PicNum, i + 1))
                If src Is Nothing Then Continue For
                Dim dst As New cMeasure
                cAlbumObjectArray.cMeasureCopy(src, dst)
                MamezuMeasureObject(i) = dst
            Next i
        End If
        With tmMamezuCopyInfo
            ' Read before the image is loaded; this value does not depend on the sketch file.
            .emMaxZorder = cAlbumObjectDraw.GetMaxZorder(cAlbumObjectDraw.EnumObjectKind.otMamezu, PicNum)
            .emMamezuPicArray = String.Empty
            Try
                ' Reset to empty on the line above, so a picture number outside the arrays leaves
                ' no file name and the image part is skipped.
                .emMamezuPicArray = MamezuPicArray(PicNum)
                .emMamezuSizeArray = MamezuSizeArray(PicNum)
            Catch
            End Try
            ' A picture with no sketch file, or whose file is missing from the temporary album
            ' folder, gives a buffer with objects only.
            If .emMamezuPicArray <> String.Empty Then
                Dim strPath As String = cPublicVar.m_AlbumTempDataFolderPath & MamezuFolder & .emMamezuPicArray
                If File.Exists(strPath) Then
                    ' The extension check ignores letter case, so ".emf" and ".EMF" are both
                    ' loaded as metafiles.
                    If Path.GetExtension(strPath).ToUpper = ".EMF" Then
                        .IsMamezuFileType = MamezuFileType.MM_MamezuEMF
                        Dim h1 As Integer = cAPIFunctions.GetEnhMetaFile(strPath)
                        If h1 <> 0 Then
                            ' Passing Nothing as the file name makes an in-memory copy, so the
                            ' file handle can be closed at once and the buffer does not depend on
                            ' the file.
                            .hMamezuEMF = cAPIFunctions.CopyEnhMetaFile(h1, Nothing)
                            cAPIFunctions.DeleteEnhMetaFile(h1)
                        End If
                    Else
                        .IsMamezuFileType = MamezuFileType.MM_MamezuBitmap
                        Dim hndl, hndPalette, picMode As Integer
                        Dim bFlag As Boolean
                        ' A return of 0 from DrawPic is taken as success, and only then is the
                        ' handle it filled kept; otherwise hMamezuBitmap stays 0.
                        If cDrawPicture.DrawPic(strPath, hndl, 0, 0, bFlag, 0, hndPalette, picMode, False, False) = 0 Then .hMamezuBitmap = hndl
                    End If
                End If
            End If
            ' Only the fifteen kind buffers count here; a sketch holding nothing but groups or
            ' measurements, with no image, leaves HasInfo False.
            .HasInfo = (.hMamezuBitmap <> 0) Or (.hMamezuEMF <> 0) Or IsBufferNotEmpty()
        End With
    End Sub

    ''' <summary>
    ''' True as soon as one kind buffer has a length above zero, even if every slot in it is a
    ''' Nothing gap.
    ''' </summary>
    Private Function IsBufferNotEmpty() As Boolean
        For Each t As EnumObjectSelect In Kinds
            Dim b() As Object = BufferOf(t)
            If b IsNot Nothing AndAlso b.Length > 0 Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Puts copies of the objects in the buffers into the sketch of album picture PicNum (whose
    ''' own objects are removed first).
    ''' </summary>
    Private Sub PasteBufferToAlbum(ByVal PicNum As Integer)
        ' Removes the target picture's own sketch objects before the buffered ones are added.
        cAlbumObjectArray.SubDeleteAlbumObject(cAlbumObjectDraw.EnumObjectKind.otMamezu, PicNum, PicNum)
        For Each t As EnumObjectSelect In Kinds
            Dim b() As Object = BufferOf(t)
            Dim col As Hashtable = AlbumCol(t)
            ' Without an album collection the kind is skipped entirely, including its count.
            If col Is Nothing Then Continue For
            Dim n As Integer = 0
            If b IsNot Nothing Then
                For i As Integer = 0 To b.Length - 1
                    If b(i) Is Nothing Then Continue For
                    Dim dst As Object = NewObjectOf(t)
                    CopyObject(t, b(i), dst)
                    ' Each object is copied again, so the buffer keeps its own objects and can be
                    ' pasted more than once. Slot i goes to key i + 1, keeping any gaps from the
                    ' copy.
                    col(Key(PicNum, i + 1)) = dst
                    ' The count becomes one past the last filled slot. Example: [a, Nothing, c]
                    ' writes keys 1 and 3 with count 3; [a, b, Nothing] gives count 2; an empty or
                    ' Nothing buffer gives 0.
                    n = i + 1
                Next i
            End If
            ' Runs for every kind that has a collection, so kinds absent from the buffer get a
            ' count of 0 on the target picture.
            SetAlbumCount(t, PicNum, n)
        Next
        ' Unlike the kinds above, groups and measurements only get a count when their buffer
        ' exists. Their count is the full buffer length, including any trailing Nothing slots.
        If MamezuGroupObject IsNot Nothing And cAlbumObjectDraw.m_colGroup(1) IsNot Nothing Then
            For i As Integer = 0 To MamezuGroupObject.Length - 1
                If MamezuGroupObject(i) Is Nothing Then Continue For
                Dim dst As New cGroup
                cAlbumObjectArray.cGroupCopy(MamezuGroupObject(i), dst)
                cAlbumObjectDraw.m_colGroup(1)(Key(PicNum, i + 1)) = dst
            Next i
            cAlbumObjectArray.GroupArray(1, PicNum) = MamezuGroupObject.Length
        End If
        If MamezuMeasureObject IsNot Nothing And cAlbumObjectDraw.m_colMeasure(1) IsNot Nothing Then
            For i As Integer = 0 To MamezuMeasureObject.Length - 1
                If MamezuMeasureObject(i) Is Nothing Then Continue For
                Dim dst As New cMeasure
                cAlbumObjectArray.cMeasureCopy(MamezuMeasureObject(i), dst)
                cAlbumObjectDraw.m_colMeasure(1)(Key(PicNum, i + 1)) = dst
            Next i
            cAlbumObjectArray.MeasureArray(1, PicNum) = MamezuMeasureObject.Length
        End If
    End Sub

    ''' <summary>
    ''' Pastes the copied sketch onto album picture PicNum: its objects replace the picture's sketch
    ''' objects, its image is written as a new sketch file, and the sketch is shown in Pict.
    ''' </summary>
    Public Sub AlbumMamezuPasteObjectWithFile(ByVal Pict As PictureBox, ByVal PicNum As Integer)
        ' Without a successful copy, nothing is pasted and the picture is not refreshed.
        If Not tmMamezuCopyInfo.HasInfo Then Exit Sub
        PasteBufferToAlbum(PicNum)
        With tmMamezuCopyInfo
            Dim newName As String = String.Empty
            Dim tail As String = .emMamezuPicArray
            If tail Is Nothing Then tail = String.Empty
            ' Names longer than 11 characters lose their first 6, the "d" plus five digits from
            ' MakeMamezuFileName. Example: "d00007abc.bmp" becomes "abc.bmp", and the new name
            ' then gets the next number. Shorter names are kept whole as the tail.
            If tail.Length > 11 Then tail = tail.Substring(6)
            ' The metafile branch needs both the type and a live handle; otherwise a bitmap
            ' handle, if present, is used instead.
            If .IsMamezuFileType = MamezuFileType.MM_MamezuEMF And .hMamezuEMF <> 0 Then
                newName = MakeMamezuFileName(tail, mClipBoard.EnumPicType.MM_EnhMetaFile)
                ' Giving a file name writes the metafile to disk. Only the returned handle is
                ' deleted; the buffer's handle stays for later pastes.
                Dim h As Integer = cAPIFunctions.CopyEnhMetaFile(.hMamezuEMF, cPublicVar.m_AlbumTempDataFolderPath & MamezuFolder & newName)
                If h <> 0 Then cAPIFunctions.DeleteEnhMetaFile(h)
            ElseIf .hMamezuBitmap <> 0 Then
                ' The new file name is taken from the path returned by SaveCopiedMamezu.
                Dim saved As String = cAlbumMamezuDraw.SaveCopiedMamezu(.hMamezuBitmap, tail, cAlbumObjectDraw.PictureFrom.MM_FromAlbum)
                newName = Path.GetFileName(saved)
            End If
            ' Only when an image file was written does the picture's sketch entry change. A paste
            ' of objects alone leaves the picture's former sketch file name, visibility and size
            ' as they were.
            If newName <> String.Empty Then
                MamezuPicArray(PicNum) = newName
                MamezuShowArray(PicNum) = True
                MamezuSizeArray(PicNum) = .emMamezuSizeArray
            End If
        End With
        ' Pict may be Nothing, and then the album data is updated without redrawing.
        If Pict IsNot Nothing Then Pict.Refresh()
    End Sub

    ''' <summary>
    ''' Gives album picture IntWk a copy of the sketch objects of the picture before it.
    ''' </summary>
    Public Sub PasteFormerMamezuObject(ByVal IntWk As Integer)
        ' Picture 1 has no picture before it, so it is left unchanged.
        If IntWk <= 1 Then Exit Sub
        ' The buffer arrays, the group and measure buffers and the copy info are all saved here,
        ' because this routine reuses the shared buffers for its own transfer.
        Dim saveBuffers As New Dictionary(Of EnumObjectSelect, Object())
        For Each t As EnumObjectSelect In Kinds
            saveBuffers(t) = BufferOf(t)
        Next
        Dim saveGroup() As Object = MamezuGroupObject, saveMeasure() As Object = MamezuMeasureObject
        Dim saveInfo As MamezuCopyInfo = tmMamezuCopyInfo
        ' Cleared while borrowing the buffers; the Finally block puts back the saved value.
        tmMamezuCopyInfo = New MamezuCopyInfo
        Try
            ' take the former picture's objects into the buffers (without its image) and paste them
            For Each t As EnumObjectSelect In Kinds
                ' Each kind is emptied before it is filled, so a kind with no objects on the
                ' former picture pastes nothing rather than the user's copied objects.
                SetBuffer(t, Nothing)
                Dim n As Integer = AlbumCount(t, IntWk - 1)
                Dim col As Hashtable = AlbumCol(t)
                If n <= 0 Or col Is Nothing Then Continue For
                Dim arr(n - 1) As Object
                For i As Integer = 0 To n - 1
                    Dim src As Object = col(Key(IntWk - 1, i + 1))
                    If src Is Nothing Then Continue For
                    Dim dst As Object = NewObjectOf(t)
                    CopyObject(t, src, dst)
                    arr(i) = dst
                Next i
                SetBuffer(t, arr)
            Next
            ' Groups and measurements of the former picture are not carried over; with these set
            ' to Nothing, PasteBufferToAlbum skips both parts.
            MamezuGroupObject = Nothing
            MamezuMeasureObject = Nothing
            ' PasteBufferToAlbum copies each object again, so the two pictures do not share
            ' objects.
            PasteBufferToAlbum(IntWk)
        Finally
            ' Runs even if the paste throws, so a copy the user made before this call is still
            ' there afterwards.
            For Each t As EnumObjectSelect In Kinds
                SetBuffer(t, saveBuffers(t))
            Next
            MamezuGroupObject = saveGroup
            MamezuMeasureObject = saveMeasure
            tmMamezuCopyInfo = saveInfo
        End Try
    End Sub

End Module
End Namespace

' Declares the types used for picture copy, cut and paste data, and a routine that releases the
' module-level jagged arrays holding copied album and Mamezu objects. StructPicInfoEx carries one
' picture's text, layout and size settings, and PageNumPicInfoFormat carries picture-numbering
' settings. DeleteJaggedArrays runs in a fixed order. It clears the elements of the last row of
' every object array, then drops that row, then drops each whole array. Finally it resets the
' thumbnail field of each MultitmCutPicInfo record and drops that array. Every array is indexed by
' the row count read from MultiAlbumYokoTextBoxObject, so each one must be at least that long.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Math
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.FileIO
Imports System.Drawing.Imaging
Namespace FreePhotomasterPro.NET
Partial Module cAlbumMultiPicCopyCut



    'アプリケーション印刷時コピー貼り付け検出フラグ
    Public Enum EnumPasteKind
        ''' <summary>
        ''' Values are implicit: MM_OnePic is 0, MM_MultiPic is 1 and MM_Page is 2, so a field of
        ''' this type that is never assigned reads as MM_OnePic.
        ''' </summary>
        MM_OnePic
        MM_MultiPic
        MM_Page
    End Enum

    '名前連番タイプ
    Public Enum EnumSelectedPicNumArrayAttri
        ''' <summary>
        ''' mm_None is 0, the value any unassigned field or variable of this enum holds; mm_One,
        ''' mm_Sequence and mm_Random follow as 1, 2 and 3.
        ''' </summary>
        mm_None     '初期値
        mm_One
        mm_Sequence
        mm_Random
    End Enum
    ''' <summary>
    ''' As a Structure this record is copied on assignment, so changing the fields of a copy leaves
    ''' the original untouched; members that are themselves reference types still point at the same
    ''' objects.
    ''' </summary>
    Structure StructPicInfoEx
        'クラス変数定義値
        Public PicNum As Integer
        Public PicName As String
        ''' <summary>
        ''' The title is kept twice, as plain text and as RTF markup.
        ''' </summary>
        Public TitleString As String
        Public RTFTitleString As String

        ''' <summary>
        ''' The comment is likewise held as plain text and as RTF markup.
        ''' </summary>
        Public CommentString As String
        Public RTFCommentString As String
        ''' <summary>
        ''' FlagMamezuShow, MamezuPicName and MamezuSize together describe the Mamezu attached to
        ''' this picture; MamezuSize takes its values from the enum declared in cAlbumMamezuArray.
        ''' </summary>
        Public FlagMamezuShow As Boolean
        Public MamezuPicName As String
        Public MamezuSize As cAlbumMamezuArray.EnumMamezuSize
        ''' <summary>
        ''' This is an Integer, not a Bitmap object; DeleteJaggedArrays treats any nonzero value as
        ''' set and writes 0 back before the record array is released.
        ''' </summary>
        Public CutAlbumThumbBitmap As Integer
        ''' <summary>
        ''' These are the scaling rate and the horizontal and vertical alignment settings carried
        ''' with the picture.
        ''' </summary>
        Public PicSizeRate As cPicSizeRate.EnumPicSizeRate
        Public PicAlignH As nAlignH
        Public PicAlignV As nAlignV
        ''' <summary>
        ''' This carries the picture's AlbumPicInfo together with a temporary data folder path
        ''' inside the same record.
        ''' </summary>
        Public tmpAlbumPicInfo As AlbumPicInfo
        Public tmpAlbumTempDataFolderPath As String
        '20100323
        Public PicRectSize As System.Drawing.SizeF
        Public MamezuRectSize As System.Drawing.SizeF

    End Structure
    'ページ番号変数
    Structure PageNumPicInfoFormat
        ''' <summary>
        ''' These are picture-numbering settings: a title show choice, a comment show value, how the
        ''' start number is chosen, text for the left and right of the number, the start number
        ''' itself and an integer format code.
        ''' </summary>
        Public tmCutTitleShowOneSelect As mPicNum.EnumShowSelect
        Public tmCutCommentShowMultiSelect As Integer
        Public tmCutStartNumKind As mPicNum.EnumStartNumKind
        ''' <summary>
        ''' This text and the one on the next line are stored for the left and right sides of the
        ''' picture number format.
        ''' </summary>
        Public tmCutstrPicNumFormatLeft As String
        Public tmCutstrPicNumFormatRight As String
        Public tmCutPicStartNum As Integer
        Public tmPicNumFormat As Integer
        ''' <summary>
        ''' The record also carries a temporary data folder path, as StructPicInfoEx does.
        ''' </summary>
        Public tmpAlbumTempDataFolderPath As String
    End Structure

    '２次元データ共通配列

    '２次元データ削除
    Private Sub DeleteJaggedArrays()
        '変数定義
        Dim lngCount As Integer
        Dim i As Integer

        '配列数取得
        lngCount = GetUbound(MultiAlbumYokoTextBoxObject, 0) + 1

        ' lngCount alone decides which row is cleared in every array. For example, with 3 rows in
        ' MultiAlbumYokoTextBoxObject, GetUbound gives 2, lngCount is 3, and row 2 of each album
        ' and Mamezu array is the one touched. A count of 0 or less returns at once and leaves
        ' every array as it was.
        If lngCount <= 0 Then Exit Sub

        ' In the first pass each element of the last row of every album object array is set to
        ' Nothing, before the row itself is dropped below. Every array must have at least lngCount
        ' rows, or indexing it throws IndexOutOfRangeException.
        For i = 0 To GetUbound(MultiAlbumYokoTextBoxObject(lngCount - 1), 0)
            MultiAlbumYokoTextBoxObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumTateTextBoxObject(lngCount - 1), 0)
            MultiAlbumTateTextBoxObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumArrowObject(lngCount - 1), 0)
            MultiAlbumArrowObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumEllipseObject(lngCount - 1), 0)
            MultiAlbumEllipseObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumRectObject(lngCount - 1), 0)
            MultiAlbumRectObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumLineObject(lngCount - 1), 0)
            MultiAlbumLineObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumLineBalloonObject(lngCount - 1), 0)
            MultiAlbumLineBalloonObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumBracketsObject(lngCount - 1), 0)
            MultiAlbumBracketsObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumCurlyBraceObject(lngCount - 1), 0)
            MultiAlbumCurlyBraceObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumLeftBracketObject(lngCount - 1), 0)
            MultiAlbumLeftBracketObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumClipPicObject(lngCount - 1), 0)
            MultiAlbumClipPicObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumPolygonObject(lngCount - 1), 0)
            MultiAlbumPolygonObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumPoleObject(lngCount - 1), 0)
            MultiAlbumPoleObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumGroupObject(lngCount - 1), 0)
            MultiAlbumGroupObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumMeasureObject(lngCount - 1), 0)
            MultiAlbumMeasureObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumLeadObject(lngCount - 1), 0)
            MultiAlbumLeadObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumAddLineObject(lngCount - 1), 0)
            MultiAlbumAddLineObject(lngCount - 1)(i) = Nothing
        Next

        ' In the second pass the last row of each album array is replaced with Nothing. A For
        ' bound is evaluated once before looping starts, so dropping the row inside the loop does
        ' not change how many times the loop runs.
        For i = 0 To GetUbound(MultiAlbumYokoTextBoxObject(lngCount - 1), 0)
            MultiAlbumYokoTextBoxObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumTateTextBoxObject(lngCount - 1), 0)
            MultiAlbumTateTextBoxObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumArrowObject(lngCount - 1), 0)
            MultiAlbumArrowObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumEllipseObject(lngCount - 1), 0)
            MultiAlbumEllipseObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumRectObject(lngCount - 1), 0)
            MultiAlbumRectObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumLineObject(lngCount - 1), 0)
            MultiAlbumLineObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumLineBalloonObject(lngCount - 1), 0)
            MultiAlbumLineBalloonObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumBracketsObject(lngCount - 1), 0)
            MultiAlbumBracketsObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumCurlyBraceObject(lngCount - 1), 0)
            MultiAlbumCurlyBraceObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumLeftBracketObject(lngCount - 1), 0)
            MultiAlbumLeftBracketObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumClipPicObject(lngCount - 1), 0)
            MultiAlbumClipPicObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumPolygonObject(lngCount - 1), 0)
            MultiAlbumPolygonObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumPoleObject(lngCount - 1), 0)
            MultiAlbumPoleObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumGroupObject(lngCount - 1), 0)
            MultiAlbumGroupObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumMeasureObject(lngCount - 1), 0)
            MultiAlbumMeasureObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumLeadObject(lngCount - 1), 0)
            MultiAlbumLeadObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiAlbumAddLineObject(lngCount - 1), 0)
            MultiAlbumAddLineObject(lngCount - 1) = Nothing
        Next

        ' The Mamezu arrays get the same two-pass treatment, clearing the elements of the last row
        ' first. Unlike the album set, there is no AddLine array here.
        For i = 0 To GetUbound(MultiMamezuYokoTextBoxObject(lngCount - 1), 0)
            MultiMamezuYokoTextBoxObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuTateTextBoxObject(lngCount - 1), 0)
            MultiMamezuTateTextBoxObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuArrowObject(lngCount - 1), 0)
            MultiMamezuArrowObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuEllipseObject(lngCount - 1), 0)
            MultiMamezuEllipseObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuRectObject(lngCount - 1), 0)
            MultiMamezuRectObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuLineObject(lngCount - 1), 0)
            MultiMamezuLineObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuLineBalloonObject(lngCount - 1), 0)
            MultiMamezuLineBalloonObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuBracketsObject(lngCount - 1), 0)
            MultiMamezuBracketsObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuCurlyBraceObject(lngCount - 1), 0)
            MultiMamezuCurlyBraceObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuLeftBracketObject(lngCount - 1), 0)
            MultiMamezuLeftBracketObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuPolygonObject(lngCount - 1), 0)
            MultiMamezuPolygonObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuPoleObject(lngCount - 1), 0)
            MultiMamezuPoleObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuGroupObject(lngCount - 1), 0)
            MultiMamezuGroupObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuMeasureObject(lngCount - 1), 0)
            MultiMamezuMeasureObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuLeadObject(lngCount - 1), 0)
            MultiMamezuLeadObject(lngCount - 1)(i) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuClipPicObject(lngCount - 1), 0)
            MultiMamezuClipPicObject(lngCount - 1)(i) = Nothing
        Next

        ' Next the last rows of the Mamezu arrays themselves are dropped.
        For i = 0 To GetUbound(MultiMamezuYokoTextBoxObject(lngCount - 1), 0)
            MultiMamezuYokoTextBoxObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuTateTextBoxObject(lngCount - 1), 0)
            MultiMamezuTateTextBoxObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuArrowObject(lngCount - 1), 0)
            MultiMamezuArrowObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuEllipseObject(lngCount - 1), 0)
            MultiMamezuEllipseObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuRectObject(lngCount - 1), 0)
            MultiMamezuRectObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuLineObject(lngCount - 1), 0)
            MultiMamezuLineObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuLineBalloonObject(lngCount - 1), 0)
            MultiMamezuLineBalloonObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuBracketsObject(lngCount - 1), 0)
            MultiMamezuBracketsObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuCurlyBraceObject(lngCount - 1), 0)
            MultiMamezuCurlyBraceObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuLeftBracketObject(lngCount - 1), 0)
            MultiMamezuLeftBracketObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuPolygonObject(lngCount - 1), 0)
            MultiMamezuPolygonObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuPoleObject(lngCount - 1), 0)
            MultiMamezuPoleObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuGroupObject(lngCount - 1), 0)
            MultiMamezuGroupObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuMeasureObject(lngCount - 1), 0)
            MultiMamezuMeasureObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuLeadObject(lngCount - 1), 0)
            MultiMamezuLeadObject(lngCount - 1) = Nothing
        Next
        For i = 0 To GetUbound(MultiMamezuLeadObject(lngCount - 1), 0)
            MultiMamezuClipPicObject(lngCount - 1) = Nothing
        Next

        'グローバル変数破棄
        MultiAlbumYokoTextBoxObject = Nothing
        ' Once these module-level arrays are Nothing, any later use must reallocate them before
        ' indexing. Only the last row was cleared element by element; earlier rows are released
        ' only through the array reference.
        MultiAlbumTateTextBoxObject = Nothing
        MultiAlbumArrowObject = Nothing
        MultiAlbumEllipseObject = Nothing
        MultiAlbumRectObject = Nothing
        MultiAlbumLineObject = Nothing
        MultiAlbumLineBalloonObject = Nothing
        MultiAlbumBracketsObject = Nothing
        MultiAlbumCurlyBraceObject = Nothing
        MultiAlbumLeftBracketObject = Nothing
        MultiAlbumClipPicObject = Nothing
        MultiAlbumPolygonObject = Nothing
        MultiAlbumPoleObject = Nothing
        MultiAlbumGroupObject = Nothing
        MultiAlbumMeasureObject = Nothing
        MultiAlbumLeadObject = Nothing
        MultiAlbumAddLineObject = Nothing

        ' The Mamezu arrays are released the same way as the album arrays.
        MultiMamezuYokoTextBoxObject = Nothing
        MultiMamezuTateTextBoxObject = Nothing
        MultiMamezuArrowObject = Nothing
        MultiMamezuEllipseObject = Nothing
        MultiMamezuRectObject = Nothing
        MultiMamezuLineObject = Nothing
        MultiMamezuLineBalloonObject = Nothing
        MultiMamezuBracketsObject = Nothing
        MultiMamezuCurlyBraceObject = Nothing
        MultiMamezuLeftBracketObject = Nothing
        MultiMamezuPolygonObject = Nothing
        MultiMamezuPoleObject = Nothing
        MultiMamezuGroupObject = Nothing
        MultiMamezuMeasureObject = Nothing
        MultiMamezuLeadObject = Nothing
        MultiMamezuClipPicObject = Nothing

        ' This resets CutAlbumThumbBitmap in the first lngCount records. Assigning through an
        ' indexed structure array element writes into the array itself, not a copy.
        ' MultitmCutPicInfo must hold at least lngCount entries.
        For i = 0 To lngCount - 1
            If MultitmCutPicInfo(i).CutAlbumThumbBitmap <> 0 Then
                MultitmCutPicInfo(i).CutAlbumThumbBitmap = 0
            End If
        Next i

        ' The record array is released last, after its thumbnail fields have been reset.
        MultitmCutPicInfo = Nothing

    End Sub
End Module
End Namespace

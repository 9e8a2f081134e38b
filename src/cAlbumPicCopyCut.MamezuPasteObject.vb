' Moves the objects of sixteen kinds held in the Mamezu* holding arrays into the album's per-kind
' collections for one picture, then clears the holding arrays and marks the album dirty. Each
' object is keyed by picture number and slot index, and the picture's slot count is written to row
' 1 of the matching per-kind array. Clip pictures may also get a new file name, with their image
' file moved from a source temp data folder into the album's temp data folder. A second routine
' pastes into another album page by running an album-level paste and then the Mamezu-level paste,
' in that order.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports Microsoft.WindowsAPICodePack

Namespace FreePhotomasterPro.NET
Partial Module cAlbumPicCopyCut


#Region "写真情報のコピー／切り取り・貼り付け"


    ''''''''''''''''''''''''''''''''''''''''''''''''
    ''写真情報の貼り付け
    Public Sub SubMamezuPasteObjectToAlbum(ByVal tmpAlbumTempDataFolderPath As String, _
                                           ByVal PicNum As Integer)
        ' Errors such as a duplicate key in a collection Add are passed over and execution resumes
        ' at the next statement. The slot is still cleared afterwards, so that item is dropped
        ' while the remaining objects keep moving.
        On Error Resume Next

        Dim clipFileName As String
        Dim srcFileName As String
        Dim clipPicNum As Integer
        Dim i As Integer
        Dim Ubound As Integer
        Dim obj As Object

        'YokoTextBox
        Ubound = cDrawPicture.GetUbound(MamezuYokoTextBoxObject, 0)
        ' Records Ubound + 1 as this kind's count for the picture. It counts every slot up to the
        ' upper bound, including the empty slots that the loop skips, so it can exceed the number
        ' of objects actually added.
        YokoTextBoxArray(1, PicNum) = Ubound + 1
        For i = 0 To Ubound
            obj = MamezuYokoTextBoxObject(i)
            If obj Is Nothing Then
                Continue For
            End If
            ' Key is (PicNum - 1) * 1000 + i + 1. For example, PicNum 3 and i 4 give 2005. Each
            ' picture owns a block of 1000 keys starting at 1, so an index of 1000 or more would
            ' fall into the next picture's block.
            m_colYokoTextBox(1).Add(CStr((PicNum - 1) * 1000 + i + 1), obj)
            ' After the Add the collection holds the object, and the slot is emptied so the
            ' holding array no longer refers to it.
            MamezuYokoTextBoxObject(i) = Nothing
            obj = Nothing
        Next
        'LineBalloon
        Ubound = cDrawPicture.GetUbound(MamezuLineBalloonObject, 0)
        ' The same steps repeat for each kind below. Each kind has its own collection and count
        ' array, so identical keys in different kinds do not clash.
        LineBalloonArray(1, PicNum) = Ubound + 1
        For i = 0 To Ubound
            obj = MamezuLineBalloonObject(i)
            If obj Is Nothing Then
                Continue For
            End If
            m_colLineBalloon(1).Add(CStr((PicNum - 1) * 1000 + i + 1), obj)
            MamezuLineBalloonObject(i) = Nothing
            obj = Nothing
        Next
        'TateTextBox
        Ubound = cDrawPicture.GetUbound(MamezuTateTextBoxObject, 0)
        TateTextBoxArray(1, PicNum) = Ubound + 1
        For i = 0 To Ubound
            obj = MamezuTateTextBoxObject(i)
            If obj Is Nothing Then
                Continue For
            End If
            m_colTateTextBox(1).Add(CStr((PicNum - 1) * 1000 + i + 1), obj)
            MamezuTateTextBoxObject(i) = Nothing
            obj = Nothing
        Next
        'Arrow
        Ubound = cDrawPicture.GetUbound(MamezuArrowObject, 0)
        ArrowArray(1, PicNum) = Ubound + 1
        For i = 0 To Ubound
            obj = MamezuArrowObject(i)
            If obj Is Nothing Then
                Continue For
            End If
            m_colArrow(1).Add(CStr((PicNum - 1) * 1000 + i + 1), obj)
            MamezuArrowObject(i) = Nothing
            obj = Nothing
        Next
        'Ellipse
        Ubound = cDrawPicture.GetUbound(MamezuEllipseObject, 0)
        EllipseArray(1, PicNum) = Ubound + 1
        For i = 0 To Ubound
            obj = MamezuEllipseObject(i)
            If obj Is Nothing Then
                Continue For
            End If
            m_colEllipse(1).Add(CStr((PicNum - 1) * 1000 + i + 1), obj)
            MamezuEllipseObject(i) = Nothing
            obj = Nothing
        Next
        'Rect
        Ubound = cDrawPicture.GetUbound(MamezuRectObject, 0)
        RectArray(1, PicNum) = Ubound + 1
        For i = 0 To Ubound
            obj = MamezuRectObject(i)
            If obj Is Nothing Then
                Continue For
            End If
            m_colRect(1).Add(CStr((PicNum - 1) * 1000 + i + 1), obj)
            MamezuRectObject(i) = Nothing
            obj = Nothing
        Next
        'Line
        Ubound = cDrawPicture.GetUbound(MamezuLineObject, 0)
        LineArray(1, PicNum) = Ubound + 1
        For i = 0 To Ubound
            obj = MamezuLineObject(i)
            If obj Is Nothing Then
                Continue For
            End If
            m_colLine(1).Add(CStr((PicNum - 1) * 1000 + i + 1), obj)
            MamezuLineObject(i) = Nothing
            obj = Nothing
        Next
        'Brackets
        Ubound = cDrawPicture.GetUbound(MamezuBracketsObject, 0)
        BracketsArray(1, PicNum) = Ubound + 1
        For i = 0 To Ubound
            obj = MamezuBracketsObject(i)
            If obj Is Nothing Then
                Continue For
            End If
            m_colBrackets(1).Add(CStr((PicNum - 1) * 1000 + i + 1), obj)
            MamezuBracketsObject(i) = Nothing
            obj = Nothing
        Next
        'CurlyBrace
        Ubound = cDrawPicture.GetUbound(MamezuCurlyBraceObject, 0)
        CurlyBraceArray(1, PicNum) = Ubound + 1
        For i = 0 To Ubound
            obj = MamezuCurlyBraceObject(i)
            If obj Is Nothing Then
                Continue For
            End If
            m_colCurlyBrace(1).Add(CStr((PicNum - 1) * 1000 + i + 1), obj)
            MamezuCurlyBraceObject(i) = Nothing
            obj = Nothing
        Next
        'LeftBracket
        Ubound = cDrawPicture.GetUbound(MamezuLeftBracketObject, 0)
        LeftBracketArray(1, PicNum) = Ubound + 1
        For i = 0 To Ubound
            obj = MamezuLeftBracketObject(i)
            If obj Is Nothing Then
                Continue For
            End If
            m_colLeftBracket(1).Add(CStr((PicNum - 1) * 1000 + i + 1), obj)
            MamezuLeftBracketObject(i) = Nothing
            obj = Nothing
        Next
        'Polygon
        Ubound = cDrawPicture.GetUbound(MamezuPolygonObject, 0)
        PolygonArray(1, PicNum) = Ubound + 1
        For i = 0 To Ubound
            obj = MamezuPolygonObject(i)
            If obj Is Nothing Then
                Continue For
            End If
            m_colPolygon(1).Add(CStr((PicNum - 1) * 1000 + i + 1), obj)
            MamezuPolygonObject(i) = Nothing
            obj = Nothing
        Next
        'Pole
        Ubound = cDrawPicture.GetUbound(MamezuPoleObject, 0)
        PoleArray(1, PicNum) = Ubound + 1
        For i = 0 To Ubound
            obj = MamezuPoleObject(i)
            If obj Is Nothing Then
                Continue For
            End If
            m_colPole(1).Add(CStr((PicNum - 1) * 1000 + i + 1), obj)
            MamezuPoleObject(i) = Nothing
            obj = Nothing
        Next
        'Group
        Ubound = cDrawPicture.GetUbound(MamezuGroupObject, 0)
        GroupArray(1, PicNum) = Ubound + 1
        For i = 0 To Ubound
            obj = MamezuGroupObject(i)
            If obj Is Nothing Then
                Continue For
            End If
            m_colGroup(1).Add(CStr((PicNum - 1) * 1000 + i + 1), obj)
            MamezuGroupObject(i) = Nothing
            obj = Nothing
        Next
        'Measure
        Ubound = cDrawPicture.GetUbound(MamezuMeasureObject, 0)
        MeasureArray(1, PicNum) = Ubound + 1
        For i = 0 To Ubound
            obj = MamezuMeasureObject(i)
            If obj Is Nothing Then
                Continue For
            End If
            m_colMeasure(1).Add(CStr((PicNum - 1) * 1000 + i + 1), obj)
            MamezuMeasureObject(i) = Nothing
            obj = Nothing
        Next
        'Lead
        Ubound = cDrawPicture.GetUbound(MamezuLeadObject, 0)
        LeadArray(1, PicNum) = Ubound + 1
        For i = 0 To Ubound
            obj = MamezuLeadObject(i)
            If obj Is Nothing Then
                Continue For
            End If
            m_colLead(1).Add(CStr((PicNum - 1) * 1000 + i + 1), obj)
            MamezuLeadObject(i) = Nothing
            obj = Nothing
        Next
        'ClipPic
        Ubound = cDrawPicture.GetUbound(MamezuClipPicObject, 0)
        ClipPicArray(1, PicNum) = Ubound + 1
        For i = 0 To Ubound
            obj = MamezuClipPicObject(i)
            If obj Is Nothing Then
                Continue For
            End If
            ' When emFlagPicMoveToOwnGroup is False, the image gets a new name and its file is
            ' moved. When True, the object keeps its FileName, no file is touched, and it is still
            ' added to the collection below.
            If emFlagPicMoveToOwnGroup = False Then

                ' The old name is read here because obj.FileName is overwritten before the copy
                ' call needs the source name.
                srcFileName = obj.FileName
                ' A zero result from GetClipPicEntryNum falls back to GetMaxClipPicNum for the
                ' number used in the new file name.
                clipPicNum = cAlbumObjectArray.GetClipPicEntryNum()
                If clipPicNum = 0 Then
                    clipPicNum = cAlbumObjectArray.GetMaxClipPicNum()
                End If
                ' The name is "c" plus the number padded to five digits. For example, 42 gives
                ' "c00042.jpg" for MM_Bitmap and "c00042.emf" for any other picture type.
                If obj.PicType = mClipBoard.EnumPicType.MM_Bitmap Then
                    clipFileName = "c" & clipPicNum.ToString("00000") & ".jpg"
                Else
                    clipFileName = "c" & clipPicNum.ToString("00000") & ".emf"
                End If
                ' The object is pointed at the new name before the file is moved, so it matches
                ' the file that will exist in m_AlbumTempDataFolderPath.
                obj.FileName = clipFileName
                ' Moves the file from the source temp data folder into the album's own temp data
                ' folder under its new name, using Cut mode.
                Call CopyClipPicFromOneTempFolderToAnother(tmpAlbumTempDataFolderPath, _
                                                           m_AlbumTempDataFolderPath, _
                                                           srcFileName, _
                                                           clipFileName, _
                                                           EnumCopyOrCut.MM_Cut)
            End If
            ' Clip pictures use the same key scheme as the other kinds, whether or not the file
            ' was renamed.
            m_colClipPic(1).Add(CStr((PicNum - 1) * 1000 + i + 1), obj)
            MamezuClipPicObject(i) = Nothing
            obj = Nothing
        Next

        ' The holding arrays themselves are released only after every kind has been moved, so a
        ' later paste cannot add the same objects again.
        MamezuYokoTextBoxObject = Nothing
        MamezuTateTextBoxObject = Nothing
        MamezuArrowObject = Nothing
        MamezuEllipseObject = Nothing
        MamezuRectObject = Nothing
        MamezuLineObject = Nothing
        MamezuBracketsObject = Nothing
        MamezuCurlyBraceObject = Nothing
        MamezuLeftBracketObject = Nothing
        MamezuLineBalloonObject = Nothing
        MamezuPolygonObject = Nothing
        MamezuPoleObject = Nothing
        MamezuGroupObject = Nothing
        MamezuMeasureObject = Nothing
        MamezuLeadObject = Nothing
        MamezuClipPicObject = Nothing

        ' Marks the album as changed once all collections have been updated.
        Call cAlbum1.SetAlbumDirty()

    End Sub

    Private Sub PastePicInfoObjectToOtherAlbumPage(ByVal Index As Integer, _
                                                   ByVal tmpAlbumTempDataFolderPath As String, _
                                                   ByVal PicNum As Integer)

        ' Runs the album-level paste first and the Mamezu-level paste second, passing the same
        ' page index, source folder and picture number to both.
        Call SubAlbumPasteObjectToOtherAlbumPage(Index, tmpAlbumTempDataFolderPath, PicNum)
        Call SubMamezuPasteObjectToOtherAlbumPage(Index, tmpAlbumTempDataFolderPath, PicNum)

    End Sub
#End Region

End Module
End Namespace

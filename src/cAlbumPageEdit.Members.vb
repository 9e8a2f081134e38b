' Copies picture, clip-image and mamezu files between temporary data folders and a work folder,
' all through one guarded copy routine that never overwrites a target and never deletes its
' source. A whole group is copied by filling the shared page move record with the full page range
' and the destination tab, then handing off to the page copy routine. The move record and the
' stored per-picture object arrays are cleared through their own routines. Pasting a cut mamezu
' page moves the stored objects into shared per-kind collections keyed by picture and position,
' renaming clip-image files when they come from another album or from a cut.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module cAlbumPageEdit

#Region "ページ・写真のファイルのコピー"
    ''' <summary>
    ''' ファイル SrcPath を DestFolder に DestName でコピーする（フォルダが無ければ作る）。CopyOrCut が
    ''' MM_Cut でも元は消さない（元に戻す操作が元の名前の写真を表示する）。コピー先にファイルがあれば
    ''' 上書きせず成功とする。
    ''' </summary>
    Private Function CopyOneFile(ByVal SrcPath As String, ByVal DestFolder As String, ByVal DestName As String, _
                                 ByVal CopyOrCut As EnumCopyOrCut) As Boolean
        ' An empty source path or file name counts as failure before any disk access.
        If SrcPath = String.Empty OrElse DestName = String.Empty Then Return False
        If Not IO.File.Exists(SrcPath) Then Return False
        Try
            ' CreateDirectory builds the whole missing folder chain, so a target subfolder that
            ' was never made still works.
            If Not IO.Directory.Exists(DestFolder) Then IO.Directory.CreateDirectory(DestFolder)
            Dim destPath As String = IO.Path.Combine(DestFolder, DestName)
            ' Full paths are compared without case, so copying a file onto itself returns True
            ' instead of reaching File.Copy, which would throw.
            If String.Compare(IO.Path.GetFullPath(SrcPath), IO.Path.GetFullPath(destPath), True) = 0 Then Return True
            ' An existing target is kept as it is, so a name already present still returns True,
            ' even if its content differs.
            If Not IO.File.Exists(destPath) Then
                IO.File.Copy(SrcPath, destPath, False)
            End If
            ' Success is judged only by whether the target exists afterward, whichever branch ran.
            Return IO.File.Exists(destPath)
        Catch
            ' Any exception from folder creation, path handling or copying gives False, with no
            ' detail for the caller.
            Return False
        End Try
    End Function

    ''' <summary>別のアルバム（一時フォルダ SrcFolder）の写真ファイルをこのアルバムの一時フォルダに DestName で置く。</summary>
    Public Function CopyAlbumPicFileToAlbumTempFolder(ByVal SrcFolder As String, ByVal SrcName As String, ByVal DestName As String, _
                                                      ByVal CopyOrCut As EnumCopyOrCut) As Boolean
        ' SrcFolder is joined to SrcName by plain concatenation, so it must end with a path
        ' separator. The same holds for every folder path built with & in these routines.
        Return CopyOneFile(SrcFolder & SrcName, cPublicVar.m_AlbumTempDataFolderPath, DestName, CopyOrCut)
    End Function

    ''' <summary>貼付画像のファイルをこのアルバムの一時フォルダの貼付画像フォルダに DestName で置く。</summary>
    Public Function CopyClipPicFileToAlbumTempFolder(ByVal SrcFolder As String, ByVal SrcName As String, ByVal DestName As String, _
                                                     ByVal CopyOrCut As EnumCopyOrCut) As Boolean
        Return CopyOneFile(SrcFolder & SrcName, cPublicVar.m_AlbumTempDataFolderPath & cAlbumObjectDraw.ClipFolder, DestName, CopyOrCut)
    End Function

    ''' <summary>マメ図のファイルをこのアルバムの一時フォルダのマメ図フォルダに DestName で置く。</summary>
    Public Function CopyMamezuFileToAlbumTempFolder(ByVal SrcFolder As String, ByVal SrcName As String, ByVal DestName As String, _
                                                    ByVal CopyOrCut As EnumCopyOrCut) As Boolean
        Return CopyOneFile(SrcFolder & SrcName, cPublicVar.m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuFolder, DestName, CopyOrCut)
    End Function

    ''' <summary>ページのコピー・切り取り用の作業フォルダ（一時フォルダの AlbumWorkFolder）。</summary>
    Private Function GetAlbumWorkFolderPath() As String
        Return cPublicVar.m_AlbumTempDataFolderPath & AlbumWorkFolder
    End Function

    ''' <summary>写真ファイルを作業フォルダに同じ名前でコピーする。</summary>
    Public Function CopyAlbumPicFileToWorkFolder(ByVal FileName As String) As Boolean
        If FileName = String.Empty Then Return False
        ' All three copy-to-work routines write into the same flat work folder, so a picture, clip
        ' image or mamezu file with the same name collide, and CopyOneFile keeps whichever arrived
        ' first.
        Return CopyOneFile(cPublicVar.m_AlbumTempDataFolderPath & FileName, GetAlbumWorkFolderPath(), FileName, EnumCopyOrCut.MM_Copy)
    End Function

    ''' <summary>貼付画像のファイルを作業フォルダに同じ名前でコピーする。</summary>
    Public Function CopyClipPicFileToWorkFolder(ByVal FileName As String) As Boolean
        If FileName = String.Empty Then Return False
        Return CopyOneFile(cPublicVar.m_AlbumTempDataFolderPath & cAlbumObjectDraw.ClipFolder & FileName, GetAlbumWorkFolderPath(), FileName, EnumCopyOrCut.MM_Copy)
    End Function

    ''' <summary>マメ図のファイルを作業フォルダに同じ名前でコピーする。</summary>
    Public Function CopyMamezuFileToWorkFolder(ByVal FileName As String) As Boolean
        If FileName = String.Empty Then Return False
        Return CopyOneFile(cPublicVar.m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuFolder & FileName, GetAlbumWorkFolderPath(), FileName, EnumCopyOrCut.MM_Copy)
    End Function

#End Region

#Region "グループのコピー"
    ''' <summary>
    ''' タブ SourceTab のグループの全ページを、タブ DestTab のグループの前方または後方
    ''' （m_PageMoveInfo.PageMoveWhere）へコピーする。SourceTab は表示中のグループでなければならない。
    ''' </summary>
    Public Function CopyAlbumGroup(ByVal SourceTab As Integer, ByVal DestTab As Integer) As Boolean
        ' Only the displayed group may be the source, because the page range below is taken from
        ' the current page total.
        If SourceTab <> cAlbumMultiShow.m_AlbumTabIndex Then Return False
        ' Tabs are numbered from 0. With 3 tabs, only 0, 1 or 2 is accepted, and never the source
        ' itself.
        If DestTab < 0 OrElse DestTab > cAlbumMultiShow.m_AlbumTabNum - 1 OrElse DestTab = SourceTab Then Return False
        If cPublicVar.m_TotalpageNum < 1 Then Return False
        Try
            ' From 1 to m_TotalpageNum selects every page, so 12 pages gives 1 to 12.
            ' PageMoveWhere is not set here, so the value already in the record decides front or
            ' back placement.
            cPublicVar.m_PageMoveInfo.PageSrcFrom = 1
            cPublicVar.m_PageMoveInfo.PageSrcTo = cPublicVar.m_TotalpageNum
            cPublicVar.m_PageMoveInfo.PageDestGroupIndex = DestTab
            PageCopyToOtherAlbumPage(DestTab)
            Return True
        Catch
            cAlbumLayout.m_FlagDraw = False
            Return False
        End Try
    End Function
#End Region

#Region "ページの移動情報と一時配列"
    ''' <summary>ページの移動・コピーの指定（m_PageMoveInfo）を消す。</summary>
    Public Sub DeletePageMoveInfo()
        ' Replacing the record with a new instance resets every field to its default at once.
        cPublicVar.m_PageMoveInfo = New cPublicVar.PageMoveInfo
    End Sub

    ''' <summary>ページの切り取り・コピーで預かった貼付物の配列（写真用とマメ図用）を全部捨てる。</summary>
    Public Sub DeletePageJaggedArrays()
        Dim n As Integer
        ' GetUbound gives the top index, so a top index of 3 means calls with 1 to 4. Each call is
        ' wrapped so that one failure doesn't stop the rest.
        n = cDrawPicture.GetUbound(PicYokoTextBoxObject, 0)
        For i As Integer = 1 To n + 1
            Try
                DeletePicJaggedArrays(i)
            Catch
            End Try
        Next
        n = cDrawPicture.GetUbound(SubPicYokoTextBoxObject, 0)
        For i As Integer = 1 To n + 1
            Try
                DeleteSubPicJaggedArrays(i)
            Catch
            End Try
        Next
        ' After Erase the arrays are Nothing, so a later MoveStoredObjects call takes its early
        ' exit and writes a count of 0.
        Erase PicYokoTextBoxObject, PicTateTextBoxObject, PicArrowObject, PicEllipseObject, PicRectObject, PicLineObject, _
              PicBracketsObject, PicCurlyBraceObject, PicLeftBracketObject, PicLineBalloonObject, PicClipPicObject, _
              PicPolygonObject, PicPoleObject, PicGroupObject, PicMeasureObject, PicLeadObject, PicAddLineObject
        Erase SubPicYokoTextBoxObject, SubPicTateTextBoxObject, SubPicArrowObject, SubPicEllipseObject, SubPicRectObject, _
              SubPicLineObject, SubPicBracketsObject, SubPicCurlyBraceObject, SubPicLeftBracketObject, SubPicLineBalloonObject, _
              SubPicPolygonObject, SubPicPoleObject, SubPicGroupObject, SubPicMeasureObject, SubPicLeadObject, _
              SubPicAddLineObject, SubPicClipPicObject
    End Sub

    ''' <summary>
    ''' 預かった貼付物 src(k) を、写真 Target の貼付物（Index 1：マメ図）として集合 col に移し、数を counts に書く。
    ''' 鍵は (Target - 1) * 1000 + 位置 + 1（空きの位置も数える）。
    ''' </summary>
    Private Sub MoveStoredObjects(ByVal src()() As Object, ByVal k As Integer, ByVal counts(,) As Integer, ByVal col As Hashtable, ByVal Target As Integer)
        ' A missing outer array, an index past its end or an empty entry all mean the picture has
        ' none of this kind, so its count is reset to 0.
        If src Is Nothing OrElse k > src.Length - 1 OrElse src(k) Is Nothing Then
            If counts IsNot Nothing Then counts(1, Target) = 0
            Exit Sub
        End If
        ' The count includes empty positions. With a top index of 4 and position 2 empty, the
        ' count is 5 and keys are made for positions 0, 1, 3 and 4.
        Dim ub As Integer = cDrawPicture.GetUbound(src(k), 0)
        counts(1, Target) = ub + 1
        For j As Integer = 0 To ub
            Dim obj As Object = src(k)(j)
            If obj Is Nothing Then Continue For
            ' Target 3 with position 2 gives the key 2 × ObjectNumPerPic + 3. Hashtable.Add throws
            ' on a duplicate key, so col must not already hold this picture's objects of this
            ' kind.
            col.Add(CStr((Target - 1) * cAlbumObjectArray.ObjectNumPerPic + j + 1), obj)
            ' Clearing the stored entry turns the copy into a move, so the erase in
            ' DeletePageJaggedArrays no longer reaches this object.
            src(k)(j) = Nothing
        Next
    End Sub

    ''' <summary>
    ''' 切り取ったページのマメ図の貼付物 k を写真 PicStartNum + k に貼る（SubMamezuCopyPasteObject の
    ''' 切り取り版：複製せずに移す）。別のアルバムから、または切り取りのときは貼付画像のファイルも移す。
    ''' </summary>
    Private Sub SubMamezuCutPasteObject(ByVal PicStartNum As Integer, ByVal k As Integer)
        ' PicStartNum 10 with k 2 targets picture 12. Every kind goes into collection 1 and count
        ' row 1.
        Dim target As Integer = PicStartNum + k
        MoveStoredObjects(SubPicYokoTextBoxObject, k, cAlbumObjectArray.YokoTextBoxArray, cAlbumObjectDraw.m_colYokoTextBox(1), target)
        MoveStoredObjects(SubPicLineBalloonObject, k, cAlbumObjectArray.LineBalloonArray, cAlbumObjectDraw.m_colLineBalloon(1), target)
        MoveStoredObjects(SubPicTateTextBoxObject, k, cAlbumObjectArray.TateTextBoxArray, cAlbumObjectDraw.m_colTateTextBox(1), target)
        MoveStoredObjects(SubPicArrowObject, k, cAlbumObjectArray.ArrowArray, cAlbumObjectDraw.m_colArrow(1), target)
        MoveStoredObjects(SubPicEllipseObject, k, cAlbumObjectArray.EllipseArray, cAlbumObjectDraw.m_colEllipse(1), target)
        MoveStoredObjects(SubPicRectObject, k, cAlbumObjectArray.RectArray, cAlbumObjectDraw.m_colRect(1), target)
        MoveStoredObjects(SubPicLineObject, k, cAlbumObjectArray.LineArray, cAlbumObjectDraw.m_colLine(1), target)
        MoveStoredObjects(SubPicBracketsObject, k, cAlbumObjectArray.BracketsArray, cAlbumObjectDraw.m_colBrackets(1), target)
        MoveStoredObjects(SubPicCurlyBraceObject, k, cAlbumObjectArray.CurlyBraceArray, cAlbumObjectDraw.m_colCurlyBrace(1), target)
        MoveStoredObjects(SubPicLeftBracketObject, k, cAlbumObjectArray.LeftBracketArray, cAlbumObjectDraw.m_colLeftBracket(1), target)
        MoveStoredObjects(SubPicPolygonObject, k, cAlbumObjectArray.PolygonArray, cAlbumObjectDraw.m_colPolygon(1), target)
        MoveStoredObjects(SubPicPoleObject, k, cAlbumObjectArray.PoleArray, cAlbumObjectDraw.m_colPole(1), target)
        MoveStoredObjects(SubPicGroupObject, k, cAlbumObjectArray.GroupArray, cAlbumObjectDraw.m_colGroup(1), target)
        MoveStoredObjects(SubPicMeasureObject, k, cAlbumObjectArray.MeasureArray, cAlbumObjectDraw.m_colMeasure(1), target)
        MoveStoredObjects(SubPicLeadObject, k, cAlbumObjectArray.LeadArray, cAlbumObjectDraw.m_colLead(1), target)
        MoveStoredObjects(SubPicAddLineObject, k, cAlbumObjectArray.AddLineArray, cAlbumObjectDraw.m_colAddLine(1), target)

        ' 貼付画像：別のアルバムからか切り取りなら、新しい番号のファイル名にしてファイルも移す
        If SubPicClipPicObject Is Nothing OrElse k > SubPicClipPicObject.Length - 1 OrElse SubPicClipPicObject(k) Is Nothing Then
            cAlbumObjectArray.ClipPicArray(1, target) = 0
            Exit Sub
        End If
        Dim ub As Integer = cDrawPicture.GetUbound(SubPicClipPicObject(k), 0)
        cAlbumObjectArray.ClipPicArray(1, target) = ub + 1
        For j As Integer = 0 To ub
            Dim obj As Object = SubPicClipPicObject(k)(j)
            If obj Is Nothing Then Continue For
            ' A paste within the same album from a copy keeps the object's file name and copies no
            ' file.
            If emAlbumTempDataFolderPath <> cPublicVar.m_AlbumTempDataFolderPath Or emPageEdit = EnumPageEdit.MM_Cut Then
                Dim oldName As String = CStr(obj.FileName)
                ' When GetClipPicEntryNum returns 0, GetMaxClipPicNum supplies the number instead.
                Dim entry As Integer = cAlbumObjectArray.GetClipPicEntryNum
                If entry = 0 Then entry = cAlbumObjectArray.GetMaxClipPicNum
                Dim newName As String
                If obj.PicType = mClipBoard.EnumPicType.MM_Bitmap Then
                    ' Entry 42 gives c00042.jpg for a bitmap. Any other picture type gets the same
                    ' name with .emf.
                    newName = "c" & entry.ToString("00000") & ".jpg"
                Else
                    newName = "c" & entry.ToString("00000") & ".emf"
                End If
                obj.FileName = newName
                ' The file is copied under the new name and the original stays, since CopyOneFile
                ' ignores MM_Cut. The object keeps the new name whatever the copy returns.
                CopyClipPicFileToAlbumTempFolder(emAlbumTempDataFolderPath & cAlbumObjectDraw.ClipFolder, oldName, newName, EnumCopyOrCut.MM_Cut)
            End If
            ' The key uses the same scheme as MoveStoredObjects, so clip images sit beside the
            ' other kinds for the same picture.
            cAlbumObjectDraw.m_colClipPic(1).Add(CStr((target - 1) * cAlbumObjectArray.ObjectNumPerPic + j + 1), obj)
            SubPicClipPicObject(k)(j) = Nothing
        Next
    End Sub
#End Region

End Module
End Namespace

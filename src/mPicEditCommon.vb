Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' What the photo of CommentInfo and the picture of frmThumbNailPicEdit share: the undo/redo
''' buttons and kept picture handles of their editing history, and the trimming frame (its
''' corners in picture pixels, the part inside it copied to the clipboard, a picture pasted into
''' it).
''' </summary>
Module mPicEditCommon

    ''' <summary>
    ''' Undo is offered while a step lies behind the one shown (Index), redo while one lies after
    ''' it (Count steps in all); the buttons name the step they act on (ReDoUnDoPicComment).
    ''' </summary>
    Public Sub SetReDoUnDoButtons(ByVal UnDoButton As ToolStripButton, ByVal mnuUnDo As ToolStripMenuItem, _
                                  ByVal ReDoButton As ToolStripButton, ByVal mnuReDo As ToolStripMenuItem, _
                                  ByVal ReDoUnDoPicComment As ArrayList, ByVal Index As Integer, ByVal Count As Integer)
        Dim canUnDo As Boolean = Index > 0
        Dim canReDo As Boolean = Index < Count - 1
        UnDoButton.Enabled = canUnDo
        mnuUnDo.Enabled = canUnDo
        ReDoButton.Enabled = canReDo
        mnuReDo.Enabled = canReDo
        If canUnDo Then
            Dim strName As String = CStr(ReDoUnDoPicComment(Index))
            If strName = String.Empty Then
                UnDoButton.Text = "アンドゥ(１つ前に戻る)"
            Else
                UnDoButton.Text = "アンドゥ(" & strName & ")の取り消し"
            End If
            UnDoButton.ToolTipText = UnDoButton.Text
        End If
        If canReDo Then
            Dim strName As String = CStr(ReDoUnDoPicComment(Index + 1))
            If strName = String.Empty Then
                ReDoButton.Text = "リドゥ"
            Else
                ReDoButton.Text = "リドゥ(" & strName & ")の再実行"
            End If
            ReDoButton.ToolTipText = ReDoButton.Text
        End If
    End Sub

    ''' <summary>
    ''' Releases the picture handles kept in ReDoUnDohBitmap from snapshot Index on, except the
    ''' handle shown (hBitmap), the original (OrghBitmap) and any handle still kept by an earlier
    ''' snapshot.
    ''' </summary>
    Public Sub DeleteRedoUnDohBitmap(ByVal ReDoUnDohBitmap As ArrayList, ByVal Index As Integer, ByVal hBitmap As Integer, ByVal OrghBitmap As Integer)
        If ReDoUnDohBitmap Is Nothing Then Exit Sub
        Dim kept As New List(Of Integer)
        For i As Integer = 0 To Math.Min(Index, ReDoUnDohBitmap.Count) - 1
            kept.Add(CInt(ReDoUnDohBitmap(i)))
        Next
        For i As Integer = Math.Max(Index, 0) To ReDoUnDohBitmap.Count - 1
            Dim h As Integer = CInt(ReDoUnDohBitmap(i))
            If h <> 0 AndAlso h <> hBitmap AndAlso h <> OrghBitmap AndAlso Not kept.Contains(h) Then
                cAPIFunctions.DeleteObject(h)
                kept.Add(h)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Drops the entries of tmpArrayList from Index to its end.
    ''' </summary>
    Public Sub RemoveRange(ByVal tmpArrayList As ArrayList, ByVal Index As Integer)
        If tmpArrayList Is Nothing Then Exit Sub
        If Index < 0 Then Index = 0
        If Index < tmpArrayList.Count Then
            tmpArrayList.RemoveRange(Index, tmpArrayList.Count - Index)
        End If
    End Sub

    ''' <summary>
    ''' The corners of the shown trimming frame (rectangle, polygon or lasso) in picture pixels,
    ''' or Nothing when no frame is shown. bW is the picture's width in pixels and PageScale the
    ''' zoom of the form that shows it.
    ''' </summary>
    Public Function GetTrimAreaPoints(ByVal FlagTrimShown As Boolean, ByVal FlagTrimPolygonShown As Boolean, ByVal FlagTrimLassoShown As Boolean, _
                                      ByVal bW As Integer, ByVal PageScale As Single) As Point()
        Dim pts() As Point = Nothing
        If FlagTrimShown Then
            With cPublicVar.m_TrimRect
                pts = New Point() {New Point(.intLeft, .intTop), New Point(.intRight, .intTop), _
                                   New Point(.intRight, .intBottom), New Point(.intLeft, .intBottom)}
            End With
        Else
            Dim poly As cPolygon = Nothing
            If FlagTrimPolygonShown Then
                poly = cPublicVar.m_TrimPolygon
            ElseIf FlagTrimLassoShown Then
                poly = cPublicVar.m_TrimLasso
            End If
            If poly Is Nothing OrElse poly.NumPoint < 3 Then Return Nothing
            If bW = 0 Then Return Nothing
            ' The polygon is kept in album units; the picture fills m_PicRect.
            Dim ratio As Single = CSng(cPublicVar.m_PicRect.intRight - cPublicVar.m_PicRect.intLeft) / bW
            ReDim pts(poly.NumPoint - 1)
            For i As Integer = 0 To poly.NumPoint - 1
                pts(i) = New Point(CInt((poly.PX(i) * PageScale - cPublicVar.m_PicRect.intLeft) / ratio), _
                                   CInt((poly.PY(i) * PageScale - cPublicVar.m_PicRect.intTop) / ratio))
            Next
        End If
        Return pts
    End Function

    ''' <summary>
    ''' The rectangle round the frame's corners.
    ''' </summary>
    Private Function GetTrimAreaBounds(ByVal pts() As Point) As Rectangle
        Dim minX As Integer = Integer.MaxValue, minY As Integer = Integer.MaxValue, maxX As Integer = Integer.MinValue, maxY As Integer = Integer.MinValue
        For Each pt As Point In pts
            minX = Math.Min(minX, pt.X) : minY = Math.Min(minY, pt.Y)
            maxX = Math.Max(maxX, pt.X) : maxY = Math.Max(maxY, pt.Y)
        Next
        Return Rectangle.FromLTRB(minX, minY, maxX, maxY)
    End Function

    ''' <summary>
    ''' Copies the part of the picture hBitmap inside the trimming frame pts to the clipboard
    ''' (outside a polygon frame it is white) and keeps it, with its frame, for a later paste into
    ''' an area (ReservedClipBoardPic, TrimPastedPicRect, TrimPastedPicPoint of the form).
    ''' </summary>
    Public Sub CopyTrimPic(ByVal hBitmap As Integer, ByVal pts() As Point, ByRef ReservedClipBoardPic As Bitmap, _
                           ByRef TrimPastedPicRect As cAPIFunctions.RECTEx, ByRef TrimPastedPicPoint() As Point)
        If hBitmap = 0 Then Exit Sub
        If pts Is Nothing Then Exit Sub
        Dim src As Bitmap = cDrawPicture.GetBitmapImage(hBitmap)
        If src Is Nothing Then Exit Sub
        Try
            Dim r As Rectangle = GetTrimAreaBounds(pts)
            r.Intersect(New Rectangle(0, 0, src.Width, src.Height))
            If r.Width <= 0 Or r.Height <= 0 Then Exit Sub
            Dim part As New Bitmap(r.Width, r.Height)
            Using g As Graphics = Graphics.FromImage(part)
                g.Clear(Color.White)
                Using path As New Drawing2D.GraphicsPath()
                    Dim local(pts.Length - 1) As Point
                    For i As Integer = 0 To pts.Length - 1
                        local(i) = New Point(pts(i).X - r.Left, pts(i).Y - r.Top)
                    Next
                    path.AddPolygon(local)
                    g.SetClip(path)
                    g.DrawImage(src, New Rectangle(0, 0, r.Width, r.Height), r, GraphicsUnit.Pixel)
                End Using
            End Using
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetImage(part)
            If ReservedClipBoardPic IsNot Nothing Then ReservedClipBoardPic.Dispose()
            ReservedClipBoardPic = part
            cAPIFunctions.SetRect(TrimPastedPicRect, r.Left, r.Top, r.Right, r.Bottom)
            TrimPastedPicPoint = pts
        Catch
        Finally
            src.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The picture hBitmap with the picture on the clipboard pasted into the trimming frame pts,
    ''' stretched to the frame and kept inside it, as a new bitmap handle (0 when nothing was
    ''' pasted).
    ''' </summary>
    Public Function PasteInTrimArea(ByVal hBitmap As Integer, ByVal pts() As Point) As Integer
        If hBitmap = 0 Then Return 0
        If pts Is Nothing Then Return 0
        Dim pic As Image = Nothing
        Try
            pic = My.Computer.Clipboard.GetImage()
        Catch
        End Try
        If pic Is Nothing Then Return 0
        Dim src As Bitmap = cDrawPicture.GetBitmapImage(hBitmap)
        If src Is Nothing Then Return 0
        Try
            Dim r As Rectangle = GetTrimAreaBounds(pts)
            If r.Width <= 0 Or r.Height <= 0 Then Return 0
            Dim dst As New Bitmap(src.Width, src.Height)
            Using g As Graphics = Graphics.FromImage(dst)
                g.DrawImage(src, 0, 0, src.Width, src.Height)
                Using path As New Drawing2D.GraphicsPath()
                    path.AddPolygon(pts)
                    g.SetClip(path)
                    g.DrawImage(pic, r)
                End Using
            End Using
            Dim hNew As Integer = dst.GetHbitmap.ToInt32
            dst.Dispose()
            Return hNew
        Catch
            Return 0
        Finally
            src.Dispose()
            pic.Dispose()
        End Try
    End Function

End Module
End Namespace

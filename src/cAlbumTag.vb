' Keeps the tags and page-edge index labels of album pictures. The tag data itself lives in
' cPublicVar.m_AlbumPicInfo, while this module holds the label-to-picture table m_D and shared
' values for the tag dialog. Clearing tags ends in SetLabelIndex, which rebuilds m_D from the
' shown page or pages and then calls LabelIndexMove to create, place, colour and show the labels.
' The album form is reached late-bound, so it must expose LabelIndex, PagePanel and PageBackPanel,
' and its LabelIndex_Click and LabelIndex_Paint methods are hooked up by reflection.
' SaveTagIndexInfo and ReadTagIndexInfo share one fixed line layout per picture.
Option Strict Off
Option Explicit On

Imports System.Reflection
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' 写真の付箋とインデックス（ページの端に並ぶ見出しラベル LabelIndex）。
    ''' 付箋の内容は m_AlbumPicInfo(写真番号).tmpTagIndexInfo が持つ。
    ''' m_D は表示中のページのインデックスラベルの番号 → 写真番号で、左ページの分が先に並ぶ。
    ''' </summary>
    Module cAlbumTag

        ''' <summary>
        ''' Rebuilt by SetLabelIndex. Label i belongs to the left page exactly when i &lt;
        ''' m_LeftMaxIndex, except in single-page layout.
        ''' </summary>
        Public m_D() As Integer                     'ラベル番号 → 写真番号
        Public m_LeftStartIndex As Integer          '最初に表示するラベル番号
        Public m_LeftMaxIndex As Integer            '左ページのラベルの数（これ以上の番号は右ページ）
        ''' <summary>
        ''' -1 means no label is under the mouse. Otherwise it holds the label number set on mouse
        ''' enter, and it is reset on leave and whenever the labels are rebuilt.
        ''' </summary>
        Public m_MouseOverLabelIndex As Integer = -1

        Public m_CopyTagIndexInfo As TagIndexInfo   'コピーした付箋
        Public m_FlagCopyTagIndexInfo As Boolean
        Public m_ReservedTagIndexInfo As TagIndexInfo   '新しい付箋の既定値

        Public m_TagColor As EnumTagColor           '付箋設定画面に渡す色
        Public m_TagKind As EnumTagKind             '付箋設定画面に渡す種類（新規、変更）

        ''' <summary>
        ''' Label width, height and gap in pixels. The height doubles for the large index size.
        ''' </summary>
        Private Const LabelIndexWidth As Integer = 18
        Private Const LabelIndexHeight As Integer = 60
        Private Const LabelIndexSpace As Integer = 2

        ''' <summary>
        ''' 起動時：インデックスの表示データを空にする。
        ''' </summary>
        Public Sub SetInitialIndexData()
            ' Set to an empty array rather than Nothing, so reading m_D.Length works before the
            ' first SetLabelIndex.
            m_D = New Integer() {}
            m_LeftStartIndex = 0
            m_LeftMaxIndex = 0
            m_MouseOverLabelIndex = -1
            m_FlagCopyTagIndexInfo = False
        End Sub

        ''' <summary>
        ''' 写真 PicNum の付箋とインデックスを消す。
        ''' </summary>
        Public Sub DeleteTag(ByVal PicNum As Integer)
            ' Out-of-range picture numbers, including negative ones, are ignored without error.
            If cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0) < PicNum OrElse PicNum < 0 Then Exit Sub
            ' info is a copy: TagIndexInfo acts as a value here, as its use after Nothing in
            ' ReadTagIndexInfo shows. The edits reach the album data only through the assignment
            ' back below.
            Dim info As TagIndexInfo = cPublicVar.m_AlbumPicInfo(PicNum).tmpTagIndexInfo
            info.tmpFlagIndexShow = False
            info.tmpFlagTagShow = False
            info.tmpIndexString = String.Empty
            info.tmpTagMessage = String.Empty
            cPublicVar.m_AlbumPicInfo(PicNum).tmpTagIndexInfo = info
            ' Only the labels are rebuilt here; unlike DeleteAllTag, the pages are not redrawn.
            SetLabelIndex()
        End Sub

        ''' <summary>
        ''' すべての写真の付箋とインデックスを消して、表示を更新する。
        ''' </summary>
        Public Sub DeleteAllTag()
            ' Runs from 0, so element 0 is cleared too, although saving starts at picture 1.
            For i As Integer = 0 To cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0)
                Dim info As TagIndexInfo = cPublicVar.m_AlbumPicInfo(i).tmpTagIndexInfo
                info.tmpFlagIndexShow = False
                info.tmpFlagTagShow = False
                info.tmpIndexString = String.Empty
                info.tmpTagMessage = String.Empty
                cPublicVar.m_AlbumPicInfo(i).tmpTagIndexInfo = info
            Next
            ' The pages are redrawn before the labels are rebuilt.
            cAlbum1.PictureRenewal()
            SetLabelIndex()
        End Sub

        ''' <summary>
        ''' すでに付箋のある写真 PicNum の付箋を、付箋設定画面で変更する。
        ''' </summary>
        Public Sub RenewalTagIndex(ByVal PicNum As Integer)
            If cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0) < PicNum Then Exit Sub
            ' The dialog receives the picture's current colour and the change kind (not new)
            ' through module fields, before it opens.
            m_TagColor = cPublicVar.m_AlbumPicInfo(PicNum).tmpTagIndexInfo.tmpTagColor
            m_TagKind = EnumTagKind.MM_Change
            frmTagSetting.ShowDialog()
            ' The outcome is read from cDrawPicture.m_ReturnDialog, not from ShowDialog's return
            ' value. On Cancel nothing is redrawn.
            If cDrawPicture.m_ReturnDialog = DialogResult.Cancel Then Exit Sub
            ' Lets pending window messages, such as repainting where the dialog was, run before
            ' the pages are redrawn.
            Application.DoEvents()
            cAlbum1.PictureRenewal()
        End Sub

        ''' <summary>
        ''' 付箋の内容をアルバムデータに書く（写真ごとに、アルバムファイルの「付箋設定」の部分）。
        ''' </summary>
        Public Sub SaveTagIndexInfo(ByVal sw As System.IO.StreamWriter, ByVal intKosu As Integer)
            ' Layout: the count, then for each picture 1 to intKosu: index flag, tag flag, index
            ' text, separator, colour, size, font name, bold, font size, font colour, message
            ' text, separator. ReadTagIndexInfo reads the same order, so the two must change
            ' together.
            sw.WriteLine(intKosu.ToString)
            For k As Integer = 1 To intKosu
                Dim info As TagIndexInfo = Nothing
                ' Pictures past the array's end are still written, with default values (False, 0,
                ' empty text via NotNull), so the file always holds intKosu entries.
                If k <= cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0) Then info = cPublicVar.m_AlbumPicInfo(k).tmpTagIndexInfo
                sw.WriteLine(info.tmpFlagIndexShow.ToString)
                sw.WriteLine(info.tmpFlagTagShow.ToString)
                sw.WriteLine(mFileSave.CheckstrText(NotNull(info.tmpIndexString)))
                sw.WriteLine(mFileSave.strSeparatorNew)
                sw.WriteLine(CInt(info.tmpTagColor).ToString)
                sw.WriteLine(CInt(info.tmpTagSize).ToString)
                sw.WriteLine(info.tmpTagFontName.ToString)
                sw.WriteLine(info.tmpTagFontBold.ToString)
                sw.WriteLine(info.tmpTagFontSize.ToString)
                sw.WriteLine(info.tmpTagFontColorIndex.ToString)
                sw.WriteLine(mFileSave.CheckstrText(NotNull(info.tmpTagMessage)))
                sw.WriteLine(mFileSave.strSeparatorNew)
            Next
        End Sub

        ''' <summary>
        ''' SaveTagIndexInfo が書いた付箋の内容を、行 k から読む。k は読んだ次の行になる。
        ''' </summary>
        Public Sub ReadTagIndexInfo(ByVal lines As IList, ByRef k As Integer)
            ' Val gives 0 for a line that is not a number, and then no entries are read.
            Dim intKosu As Integer = CInt(Val(lines(k)))
            k = k + 1
            For p As Integer = 1 To intKosu
                Dim info As TagIndexInfo = Nothing
                info.tmpFlagIndexShow = CBool(lines(k))
                info.tmpFlagTagShow = CBool(lines(k + 1))
                k = k + 2
                ' The next fields are read at lines(k), so GetstrTextNewFromList must leave k on
                ' the line after the text's separator.
                info.tmpIndexString = mFileSave.ChangeRichTextFormat(mFileOpenNewestByBlock.GetstrTextNewFromList(lines, k))
                info.tmpTagColor = CInt(Val(lines(k)))
                info.tmpTagSize = CInt(Val(lines(k + 1)))
                info.tmpTagFontName = CInt(Val(lines(k + 2)))
                info.tmpTagFontBold = CBool(lines(k + 3))
                info.tmpTagFontSize = CInt(Val(lines(k + 4)))
                info.tmpTagFontColorIndex = CInt(Val(lines(k + 5)))
                k = k + 6
                info.tmpTagMessage = mFileSave.ChangeRichTextFormat(mFileOpenNewestByBlock.GetstrTextNewFromList(lines, k))
                ' Entries beyond the array are still read, which keeps k aligned for the caller;
                ' they are then dropped.
                If p <= cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0) Then
                    cPublicVar.m_AlbumPicInfo(p).tmpTagIndexInfo = info
                End If
            Next
        End Sub

        Private Function NotNull(ByVal s As String) As String
            If s Is Nothing Then Return String.Empty
            Return s
        End Function

        ''' <summary>
        ''' 表示中のページ（見開きなら左右）でインデックスを表示する写真を集め、ラベルを並べる。
        ''' </summary>
        Public Sub SetLabelIndex()
            ' Picture numbers that get a label, with the left page first.
            Dim list As New List(Of Integer)
            Dim LeftCount As Integer = 0
            Try
                Dim PageL As Integer = cPublicVar.m_PageNumL
                Dim PageR As Integer = -1
                ' Any layout other than single page also shows the facing page PageL + 1.
                If cPublicVar.LayoutType <> cPublicVar.LayoutPage.SinglePage Then PageR = PageL + 1
                For Each pg As Integer In New Integer() {PageL, PageR}
                    ' Skips pages outside 1 to m_TotalpageNum, such as PageR = -1 or a right page
                    ' past the last page.
                    If pg < 1 OrElse pg > cPublicVar.m_TotalpageNum Then Continue For
                    ' GetTotalKosu(n) is used as the picture count of pages 1 to n. With totals 8
                    ' and 12, page 3 holds pictures 9 to 12.
                    Dim StartNum As Integer = cPageAttribute.GetTotalKosu(pg - 1) + 1
                    Dim EndNum As Integer = cPageAttribute.GetTotalKosu(pg)
                    ' Capped at the array's upper bound so page totals cannot index past the
                    ' picture data.
                    For i As Integer = StartNum To Math.Min(EndNum, cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0))
                        If cPublicVar.m_AlbumPicInfo(i).tmpTagIndexInfo.tmpFlagIndexShow Then
                            list.Add(i)
                            ' Example: flagged pictures 3 and 5 on the left and 9 on the right
                            ' give m_D = {3, 5, 9} and m_LeftMaxIndex = 2.
                            If pg = PageL Then LeftCount = LeftCount + 1
                        End If
                    Next
                Next
            Catch
            End Try
            ' An error while collecting is swallowed, and whatever was gathered before it is still
            ' used.
            m_D = list.ToArray()
            m_LeftStartIndex = 0
            m_LeftMaxIndex = LeftCount
            m_MouseOverLabelIndex = -1
            LabelIndexMove()
        End Sub

        ''' <summary>
        ''' インデックスのラベルを、ページの外側の端（左ページは左、右ページは右）に上から並べる。
        ''' ラベルが足りなければ作る。ページのスクロールのあとにも呼ぶ。
        ''' </summary>
        Public Sub LabelIndexMove()
            Dim frm As Object = cAlbum1.m_AlbumForm
            If frm Is Nothing Then Exit Sub
            Try
                Dim Count As Integer = 0
                If m_D IsNot Nothing Then Count = m_D.Length
                ' Labels are only ever added, never removed. Those at or past Count are hidden
                ' below.
                EnsureLabels(frm, Count)
                Dim labels() As Label = frm.LabelIndex
                If labels Is Nothing Then Exit Sub
                Dim LeftY As Integer = 0
                Dim RightY As Integer = 0
                For i As Integer = 0 To UBound(labels)
                    If labels(i) Is Nothing Then Continue For
                    If i >= Count Then
                        labels(i).Visible = False
                        Continue For
                    End If
                    ' In single-page layout every label goes to the one page, whatever
                    ' m_LeftMaxIndex is.
                    Dim IsLeft As Boolean = (i < m_LeftMaxIndex) OrElse cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage
                    Dim Panel As Control
                    If IsLeft Then Panel = frm.PagePanel(0) Else Panel = frm.PagePanel(1)
                    If Panel Is Nothing Then
                        labels(i).Visible = False
                        Continue For
                    End If
                    Dim Size As Integer = LabelIndexHeight
                    If cPublicVar.m_IndexSize = EnumIndexSize.MM_Large Then Size = LabelIndexHeight * 2
                    With labels(i)
                        ' Tag carries the label number, which the hover handlers read back.
                        .Tag = i
                        .Width = LabelIndexWidth
                        .Height = Size
                        ' On the left page of a spread, labels hang off panel 0's left edge. On a
                        ' single page they sit on panel 0's right edge, and on the right page on
                        ' panel 1's right edge. Each stack runs down from the panel top; at normal
                        ' size the tops are 0, 62 and 124.
                        If IsLeft AndAlso cPublicVar.LayoutType <> cPublicVar.LayoutPage.SinglePage Then
                            .Left = Panel.Left - LabelIndexWidth
                            .Top = Panel.Top + LeftY
                            LeftY = LeftY + Size + LabelIndexSpace
                        ElseIf IsLeft Then
                            .Left = Panel.Right
                            .Top = Panel.Top + LeftY
                            LeftY = LeftY + Size + LabelIndexSpace
                        Else
                            .Left = Panel.Right
                            .Top = Panel.Top + RightY
                            RightY = RightY + Size + LabelIndexSpace
                        End If
                        ' m_D(i) is a picture number, so the colour follows that picture's tag.
                        .BackColor = GetTagBackColor(m_D(i))
                        .Visible = Panel.Visible
                        .BringToFront()
                        .Invalidate()
                    End With
                Next
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' A red tag gives LightPink. Any other colour, or a picture number that cannot be read,
        ''' gives LightYellow.
        ''' </summary>
        Private Function GetTagBackColor(ByVal PicNum As Integer) As System.Drawing.Color
            Try
                If cPublicVar.m_AlbumPicInfo(PicNum).tmpTagIndexInfo.tmpTagColor = EnumTagColor.MM_Red Then
                    Return System.Drawing.Color.LightPink
                End If
            Catch
            End Try
            Return System.Drawing.Color.LightYellow
        End Function

        ''' <summary>
        ''' アルバム画面にラベルが Count 個なければ作り、画面のクリックと描画の処理につなぐ。
        ''' </summary>
        Private Sub EnsureLabels(ByVal frm As Object, ByVal Count As Integer)
            Dim labels() As Label = frm.LabelIndex
            Dim OldCount As Integer = 0
            If labels IsNot Nothing Then OldCount = labels.Length
            ' Exits when there are already enough labels, which includes Count = 0.
            If OldCount >= Count Then Exit Sub
            ' ReDim Preserve makes a new array (also from Nothing), so it is stored back into
            ' frm.LabelIndex at the end.
            ReDim Preserve labels(Count - 1)
            Dim Parent As Control = frm.PageBackPanel
            For i As Integer = OldCount To Count - 1
                labels(i) = New Label
                labels(i).Visible = False
                labels(i).Tag = i
                labels(i).BorderStyle = BorderStyle.FixedSingle
                labels(i).Cursor = Cursors.Hand
                If TypeOf frm Is Thumbnail Then labels(i).ContextMenuStrip = DirectCast(frm, Thumbnail).mnuPicTag
                Parent.Controls.Add(labels(i))
                ' Click and Paint go to the form's own methods, found by name; hover is handled in
                ' this module.
                WireHandler(frm, labels(i), "Click", "LabelIndex_Click")
                WireHandler(frm, labels(i), "Paint", "LabelIndex_Paint")
                AddHandler labels(i).MouseEnter, AddressOf LabelIndex_MouseEnter
                AddHandler labels(i).MouseLeave, AddressOf LabelIndex_MouseLeave
            Next
            frm.LabelIndex = labels
        End Sub

        ''' <summary>
        ''' Binds frm's method MethodName, public or not, to ctl's event EventName. If either is
        ''' missing, or CreateDelegate throws because the signature does not fit, the event stays
        ''' unhooked with no error.
        ''' </summary>
        Private Sub WireHandler(ByVal frm As Object, ByVal ctl As Control, ByVal EventName As String, ByVal MethodName As String)
            Try
                Dim ei As EventInfo = ctl.GetType().GetEvent(EventName)
                Dim mi As MethodInfo = frm.GetType().GetMethod(MethodName, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
                If ei Is Nothing OrElse mi Is Nothing Then Exit Sub
                ei.AddEventHandler(ctl, [Delegate].CreateDelegate(ei.EventHandlerType, frm, mi))
            Catch
            End Try
        End Sub

        Private Sub LabelIndex_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
            ' Records this label's number as hovered and asks for the label to be repainted.
            m_MouseOverLabelIndex = CInt(CType(sender, Label).Tag)
            CType(sender, Label).Invalidate()
        End Sub

        Private Sub LabelIndex_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
            ' Leaving clears the hover index and repaints the label.
            m_MouseOverLabelIndex = -1
            CType(sender, Label).Invalidate()
        End Sub

    End Module
End Namespace

' Drives every album output through a single routine, OutPutAlbumReport, which loads each selected
' group in turn. For each output sheet it calls BeginPage, then cPrintAttr.BeginFrame, then
' DrawAlbumPage (or the cover and group-title drawers), then EndPage. DrawAlbumPage turns the
' screen geometry into cell text, boxes and pictures, and the pictures come from image files made
' in a work folder. The code shares state through module fields: m_strWorkFolder, m_CreatedFiles
' and the Excel image cache, plus cPrintAttr.m_Report and m_LastFrame. These are set at the start
' of an output and cleared in its Finally block. The counting functions repeat the same pairing
' rules as the output, so preview and print page totals match what gets written.
Option Strict Off
Option Explicit On

Imports System.Drawing

Namespace FreePhotomasterPro.NET
''' <summary>
''' アルバムの印刷・印刷プレビュー・Excel 保存。アルバムのページを 1 ページずつ、画面と同じ並び
''' （cAlbumLayout.GetPageGeometry：ヘッダー・フッター・写真枠・タイトル・コメント・マメ図、ページ番号）で
''' 印刷プレビュー画面のレポート部品（XlsxReport1、Excel 97 形式の保存は XlsReport1）に書く。文字はセルに、
''' 写真（貼付物を含む）とマメ図は作業フォルダに作った画像を貼る。表紙とグループ名のページ（cPrintAttr）、
''' 出力するグループ（m_GroupTabOutPut）、見開き印刷（m_FlagPageRoll：2 ページずつ、空きを含む）もここで組む。
''' PerOneSheet はすべてを 1 つのシートに、EverySheet は出力の 1 ページごとにシートを分ける（印刷と
''' プレビューではページごとのシート）。袋とじ（2 ページを 1 枚に並べる）は cPrintFolderEx から呼ぶ。
''' ページ数の計算（プレビューのページ数、仮想プリンタの印刷範囲）もここ。
''' </summary>
Module cPrintPreviewEx

    ''' <summary>レポートの升目の列の幅（mm）。行の高さもほぼ同じにする。</summary>
    Public ColPoint As Single = 1.97F

    ''' <summary>
    ''' Excel 保存で作った写真の画像（ExcelSavePicInfo）。DoExcelSave が保存のたびに空にし、グループごとの
    ''' ファイルに分けて保存するときは同じ写真の画像を使い回す。
    ''' </summary>
    Public m_ExcelSavePicInfoArrayList As ArrayList

    ''' <summary>Excel 保存で作った写真の画像：写真を区別するキー（グループ・写真番号・大きさ・形式）とファイル。</summary>
    Public Class ExcelSavePicInfo
        ''' <summary>
        ''' Key packs the group, picture number, file name, pixel size and JPEG flag, joined with
        ''' "|" and "x". FilePath is the image made for that key.
        ''' </summary>
        Public Key As String
        Public FilePath As String
    End Class

    ''' <summary>写真の画像の解像度（dpi）：プレビューとそれ以外（印刷・Excel 保存）。</summary>
    Private Const PreviewDPI As Single = 120.0F
    ''' <summary>
    ''' At 200 dpi a 50 mm frame becomes 394 pixels. At 120 dpi it becomes 236.
    ''' </summary>
    Private Const PrintDPI As Single = 200.0F

    ''' <summary>シートに続けて書くときの、そのシートの次のページの位置。</summary>
    Private Class SheetPos
        Public Name As String
        ''' <summary>
        ''' RowBase is the sheet row where the next page's grid starts, and TopPt is the top of that
        ''' page in points. EndPage advances both, so pages stacked on one worksheet do not overlap.
        ''' </summary>
        Public RowBase As Integer
        Public TopPt As Single
    End Class

#Region "小物"
    ''' <summary>
    ''' 作業フォルダ strFolderPath の直下の画像とメタファイル（.JPG .JPEG .BMP .GIF .PNG .TIF .TIFF .EMF）を消す。
    ''' フォルダ、サブフォルダ、ほかのファイルは残す。消せないファイルは飛ばす。
    ''' </summary>
    Public Sub DeleteWorkFolder(ByVal strFolderPath As String)
        ' Any error skips only the statement that failed, so one file that cannot be deleted does
        ' not stop the rest.
        On Error Resume Next
        If strFolderPath Is Nothing OrElse strFolderPath = String.Empty Then Exit Sub
        If cAlbum1.DirectoryExists(strFolderPath) = False Then Exit Sub

        Dim strExt As String
        Dim Attribute As IO.FileAttributes
        Dim fs() As String
        fs = IO.Directory.GetFiles(strFolderPath, "*", IO.SearchOption.TopDirectoryOnly)
        If fs Is Nothing Then Exit Sub
        For I As Integer = 0 To fs.Length - 1
            ' The extension is upper-cased before matching, so ".jpg" and ".JPG" are treated
            ' alike.
            strExt = cAlbum1.GetKAKUTYOSI(fs(I)).ToUpper()
            Select Case strExt
                Case ".JPG", ".JPEG", ".BMP", ".GIF", ".PNG", ".TIF", ".TIFF", ".EMF"
                    Attribute = IO.File.GetAttributes(fs(I))
                    ' 読み取り専用を解除する
                    If (Attribute And IO.FileAttributes.ReadOnly) <> 0 Then
                        IO.File.SetAttributes(fs(I), Attribute And (Not IO.FileAttributes.ReadOnly))
                    End If
                    My.Computer.FileSystem.DeleteFile(fs(I))
            End Select
        Next I
    End Sub

    ''' <summary>Interval ミリ秒待つ（その間も画面の処理はする）。</summary>
    Public Sub TimeInterval(ByVal Interval As Integer)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        ' The wait polls every 10 ms, so it can overrun by about that much. A zero or negative
        ' Interval returns at once.
        Do While sw.ElapsedMilliseconds < Interval
            ' DoEvents lets the UI repaint and handle input during the wait. Sleep keeps the loop
            ' from spinning the CPU.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' 題名が lpWindowName のトップレベルのウィンドウ（このプログラムのフォーム、ほかのプログラムの主ウィンドウ）の
    ''' ハンドル。無いとき 0。ウィンドウクラス（lpClassName）で探すことはここではできないので、クラス名だけで
    ''' 探すとき（Excel の "XLMAIN" など）は 0。
    ''' </summary>
    Public Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
        If lpWindowName Is Nothing OrElse lpWindowName = String.Empty Then Return 0
        Try
            ' This program's own open forms are searched first, by exact caption, then the main
            ' windows of all processes.
            For Each f As Form In Application.OpenForms
                If f.Text = lpWindowName Then Return f.Handle.ToInt32
            Next
            For Each p As Process In Process.GetProcesses()
                ' Reading another process's window title can throw, so each process has its own
                ' Try and a failure only skips that process.
                Try
                    If p.MainWindowTitle = lpWindowName Then Return p.MainWindowHandle.ToInt32
                Catch
                End Try
            Next
        Catch
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' RTF（1 文字分の SelectedRtf）の文字の色（RGB 値、cAlbum1.GetAlbumRGBColor と同じ並び）：本文の最初の \cfN が指す
    ''' 色表（\colortbl）の色。色の指定がない（\cf0 を含む）ときは 0（黒）。
    ''' </summary>
    Public Function GetFontColor(ByVal strRTF As String) As Integer
        If strRTF Is Nothing OrElse strRTF = String.Empty Then Return 0
        Try
            Dim colors As New List(Of Integer)
            ' Slot 0 stands for the automatic colour, so \cf0 and an unknown table entry both map
            ' to 0.
            colors.Add(0)
            Dim i As Integer = strRTF.IndexOf("{\colortbl", StringComparison.Ordinal)
            Dim body As String = strRTF
            If i >= 0 Then
                Dim j As Integer = strRTF.IndexOf("}"c, i)
                If j > i Then
                    ' The offset of 10 skips the text "{\colortbl" itself. For
                    ' "{\colortbl;\red255\green0\blue0;}" the table text is
                    ' ";\red255\green0\blue0;".
                    Dim tbl As String = strRTF.Substring(i + 10, j - i - 10)
                    Dim entries() As String = tbl.Split(";"c)
                    ' 色表の先頭の項目（最初の ; の前）は自動の色（\cf0）
                    For k As Integer = 1 To entries.Length - 2
                        Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(entries(k), "\\red(\d+)\\green(\d+)\\blue(\d+)")
                        If m.Success Then
                            colors.Add(RGB(CInt(m.Groups(1).Value), CInt(m.Groups(2).Value), CInt(m.Groups(3).Value)))
                        Else
                            colors.Add(0)
                        End If
                    Next k
                    ' The search for \cf starts after the table's closing brace, so words inside
                    ' the table cannot be taken for the colour reference.
                    body = strRTF.Substring(j + 1)
                End If
            End If
            Dim n As Integer = 0
            Dim mc As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(body, "\\cf(\d+)")
            ' With no \cf in the body, n stays 0 and the result is black. An index past the table
            ' also falls through to 0.
            If mc.Success Then n = CInt(mc.Groups(1).Value)
            If n >= 0 AndAlso n < colors.Count Then Return colors(n)
        Catch
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Returns the item, or an empty string when the array is Nothing, the index is outside it or
    ''' the item is Nothing. This lets the drawing code index the text arrays without checking their
    ''' bounds.
    ''' </summary>
    Private Function SafeItem(ByVal arr() As String, ByVal Index As Integer) As String
        If arr Is Nothing OrElse Index < 0 OrElse Index > arr.Length - 1 OrElse arr(Index) Is Nothing Then Return String.Empty
        Return arr(Index)
    End Function
#End Region

#Region "ページ数"
    ''' <summary>グループ（タブ TabIndex）のアルバムのページ数。</summary>
    Public Function GetGroupPageNum(ByVal TabIndex As Integer, ByVal OutPut As cPrinterSetting.vbReportOutPut) As Integer
        ' OutPut is not used here. The count is the same for every output kind.
        Return cAlbumMultiShow.GetAlbumTotalpageNum(TabIndex)
    End Function

    ''' <summary>出力の始まりのページ：グループ TabIndex のページの範囲（1～ページ数）に収める。</summary>
    Public Function GetAdjustedStartPageNum(ByVal TabIndex As Integer, ByVal StartPageNum As Integer, ByVal OutPutType As cPublicVar.EnumOutPutType) As Integer
        Dim Total As Integer = cAlbumMultiShow.GetAlbumTotalpageNum(TabIndex)
        ' The order means an empty group (Total 0) still gives 1, because the lower bound is
        ' applied last.
        If StartPageNum > Total Then StartPageNum = Total
        If StartPageNum < 1 Then StartPageNum = 1
        Return StartPageNum
    End Function

    ''' <summary>
    ''' 出力の終わりのページ：グループ TabIndex のページ数を超えないようにする（StartPageNum - 1 より小さくはしない。
    ''' 1～0 のように前のページが無いときは 0）。表示中のページの出力の始まりは、その前までの終わり + 1 になる。
    ''' </summary>
    Public Function GetAdjustedEndPageNum(ByVal TabIndex As Integer, ByVal StartPageNum As Integer, ByVal EndPageNum As Integer, _
                                          ByVal OutPutType As cPublicVar.EnumOutPutType) As Integer
        Dim Total As Integer = cAlbumMultiShow.GetAlbumTotalpageNum(TabIndex)
        If EndPageNum > Total Then EndPageNum = Total
        ' For example, Start 3 and End 1 becomes End 2, so End - Start + 1 = 0 and no pages are
        ' output. With Total 0 the result is 0.
        If EndPageNum < StartPageNum - 1 Then EndPageNum = StartPageNum - 1
        If EndPageNum < 0 Then EndPageNum = 0
        Return EndPageNum
    End Function

    ''' <summary>ページの範囲の始まりと終わりを 1 以上、始まり ≦ 終わりにする。</summary>
    Public Sub CheckStartPageAndEndPage(ByRef StartPageNum As Integer, ByRef EndPageNum As Integer)
        If StartPageNum < 1 Then StartPageNum = 1
        ' For example, Start 5 and End 0 becomes End 1 and is then swapped to 1 to 5.
        If EndPageNum < 1 Then EndPageNum = 1
        If StartPageNum > EndPageNum Then
            Dim t As Integer = StartPageNum
            StartPageNum = EndPageNum
            EndPageNum = t
        End If
    End Sub

    ''' <summary>出力するグループ（m_GroupTabOutPut が True）のいちばん小さいタブ番号（無いとき表示中のタブ）。</summary>
    Public Function GetMinGroupTabOutPutIndex() As Integer
        If cPublicVar.m_GroupTabOutPut IsNot Nothing Then
            ' The scan stops at the smaller of the flag array and the tab count, so flags for tabs
            ' that do not exist are ignored.
            For i As Integer = 0 To Math.Min(cPublicVar.m_GroupTabOutPut.Length, cAlbumMultiShow.m_AlbumTabNum) - 1
                If cPublicVar.m_GroupTabOutPut(i) Then Return i
            Next
        End If
        Return cAlbumMultiShow.m_AlbumTabIndex
    End Function

    ''' <summary>出力するグループのタブ番号（選ばれたグループが無いときは表示中のグループだけ）。</summary>
    Friend Function GetOutPutGroups() As List(Of Integer)
        Dim list As New List(Of Integer)
        If cPublicVar.m_GroupTabOutPut IsNot Nothing Then
            ' The same bound as GetMinGroupTabOutPutIndex applies. The list is in tab order, which
            ' is also the order OutPutAlbumReport writes the groups.
            For i As Integer = 0 To Math.Min(cPublicVar.m_GroupTabOutPut.Length, cAlbumMultiShow.m_AlbumTabNum) - 1
                If cPublicVar.m_GroupTabOutPut(i) Then list.Add(i)
            Next
        End If
        If list.Count = 0 Then list.Add(cAlbumMultiShow.m_AlbumTabIndex)
        Return list
    End Function

    ''' <summary>
    ''' 見開き・袋とじで 1 組にするページ（1-2、3-4 …、隣とレイアウトが違うページは 1 ページだけの組、
    ''' cPageAttribute.RealPageNumFor袋とじ と同じ組み方）のうち、StartPageNum～EndPageNum にかかる組。
    ''' 組は {左（上）のページ, 右（下）のページ（無いとき 0）}。FlagLoaded はグループのデータを読み込んである
    ''' （cPublicVar の tmPageInfo・m_TotalpageNum を見る）こと、そうでなければタブ TabIndex のデータを見る。
    ''' </summary>
    Friend Function GetPagePairs(ByVal TabIndex As Integer, ByVal StartPageNum As Integer, ByVal EndPageNum As Integer, _
                                 ByVal FlagLoaded As Boolean) As List(Of Integer())
        Dim list As New List(Of Integer())
        Dim Total As Integer
        Dim p As Integer = 1
        Dim FlagDifferent As Boolean
        If FlagLoaded Then
            Total = cPublicVar.m_TotalpageNum
        Else
            Total = cAlbumMultiShow.GetAlbumTotalpageNum(TabIndex)
        End If
        ' Pairs are always built from page 1 onward, whatever StartPageNum is, so the sheets do
        ' not shift with the chosen range. The loop stops once p passes EndPageNum or the last
        ' page.
        Do While p <= Total AndAlso p <= EndPageNum
            Dim pair(1) As Integer
            pair(0) = p
            If p + 1 <= Total Then
                If FlagLoaded Then
                    FlagDifferent = cPageAttribute.IsLayoutDifferent(p, p + 1)
                Else
                    FlagDifferent = cPageAttribute.IsOneGroupLayoutDifferent(TabIndex, p, p + 1)
                End If
            Else
                ' The last page has no neighbour, so it always becomes a single-page pair.
                FlagDifferent = True
            End If
            If FlagDifferent Then
                pair(1) = 0
                p += 1
            Else
                pair(1) = p + 1
                p += 2
            End If
            ' A pair is kept if either of its pages falls in the range, so it can carry a page
            ' outside it. With 5 pages where 3 differs from 4, a range of 2 to 4 yields {1,2},
            ' {3,0} and {4,5}.
            If (pair(0) >= StartPageNum AndAlso pair(0) <= EndPageNum) OrElse _
               (pair(1) > 0 AndAlso pair(1) >= StartPageNum AndAlso pair(1) <= EndPageNum) Then
                list.Add(pair)
            End If
        Loop
        Return list
    End Function

    ''' <summary>
    ''' グループ TabIndex のページ StartPageNum～EndPageNum を出すページ数：1 ページずつならページ数、
    ''' 袋とじ（m_FlagPageFolder）は組の数、見開き（m_FlagPageRoll）は組の数の 2 倍（空きのページを含む）。
    ''' </summary>
    Friend Function GetOutPutPageCount(ByVal TabIndex As Integer, ByVal StartPageNum As Integer, ByVal EndPageNum As Integer) As Integer
        If EndPageNum < StartPageNum Then Return 0
        If cPrinterSetting.m_FlagPageFolder Then
            ' Folder output counts one sheet per pair.
            Return GetPagePairs(TabIndex, StartPageNum, EndPageNum, False).Count
        ElseIf cPrinterSetting.m_FlagPageRoll Then
            ' Roll output counts two pages per pair, including the blank that stands in for a
            ' missing right page. For example, 5 pages with uniform layout give 3 pairs and 6
            ' pages.
            Return GetPagePairs(TabIndex, StartPageNum, EndPageNum, False).Count * 2
        End If
        Return EndPageNum - StartPageNum + 1
    End Function

    ''' <summary>表紙・グループ名の 1 ページ分の出力のページ数（見開きでは裏の空きを含めて 2）。</summary>
    Friend Function GetExtraPageNum() As Integer
        ' When folder and roll are both on, folder wins and the extra page counts as 1, because
        ' the blank back page is only added for roll output.
        If cPrinterSetting.m_FlagPageRoll And Not cPrinterSetting.m_FlagPageFolder Then Return 2
        Return 1
    End Function

    ''' <summary>
    ''' 出力するすべてのグループの全ページを出すページ数の合計。FlagAddCoverAndGroupTitle なら表紙（1 回）と
    ''' グループ名のページ（グループごと）も数える。
    ''' </summary>
    Public Function GetGroupTotalPageNum(ByVal OutPut As cPrinterSetting.vbReportOutPut, ByVal FlagAddCoverAndGroupTitle As Boolean) As Integer
        Dim Total As Integer = 0
        For Each tab As Integer In GetOutPutGroups()
            ' For example, with groups of 5 and 3 pages, uniform layout, roll on, and the cover
            ' and group titles shown: (3+2 pairs)×2 = 10, plus 2 titles×2 and 1 cover×2, gives 16.
            Total += GetOutPutPageCount(tab, 1, GetGroupPageNum(tab, OutPut))
            If FlagAddCoverAndGroupTitle AndAlso cPrinterSetting.m_FlagShowGroupTitle Then Total += GetExtraPageNum()
        Next
        If FlagAddCoverAndGroupTitle AndAlso cPrinterSetting.m_FlagShowCover Then Total += GetExtraPageNum()
        Return Total
    End Function

    ''' <summary>
    ''' 出力するすべてのグループのページ StartPageNum～EndPageNum（各グループのページ数まで）を出すページ数の合計。
    ''' FlagAddCoverAndGroupTitle なら表紙とグループ名のページも数える。
    ''' </summary>
    Public Function GetGroupSelectedTotalPageNum(ByVal StartPageNum As Integer, ByVal EndPageNum As Integer, ByVal FlagAddCoverAndGroupTitle As Boolean) As Integer
        Dim Total As Integer = 0
        For Each tab As Integer In GetOutPutGroups()
            Dim n As Integer = GetGroupPageNum(tab, cPrinterSetting.vbReportOutPut.MM_Print)
            ' A group shorter than StartPageNum adds nothing, not even its title page, which
            ' matches OutPutAlbumReport skipping it.
            If StartPageNum > n Then Continue For
            ' The range is clipped to the group. For example, 3 to 10 on a 6-page group counts
            ' pages 3 to 6.
            Total += GetOutPutPageCount(tab, Math.Max(1, StartPageNum), Math.Min(EndPageNum, n))
            If FlagAddCoverAndGroupTitle AndAlso cPrinterSetting.m_FlagShowGroupTitle Then Total += GetExtraPageNum()
        Next
        If FlagAddCoverAndGroupTitle AndAlso cPrinterSetting.m_FlagShowCover Then Total += GetExtraPageNum()
        Return Total
    End Function
#End Region

#Region "写真とマメ図の画像"
    ''' <summary>写真の画像を作る作業フォルダ（アルバムの一時フォルダの MamezuWorkFolder）。</summary>
    Private m_strWorkFolder As String = String.Empty

    ''' <summary>
    ''' Numbers the work files. It is never reset in this module, so names keep growing across
    ''' outputs, and NewWorkFilePath also skips any name that already exists.
    ''' </summary>
    Private m_PicFileCounter As Integer

    ''' <summary>この出力で作った画像ファイル（印刷・プレビューでは出力のあと消す。レポートは貼るときに読み込んでいる）。</summary>
    Private m_CreatedFiles As New List(Of String)

    ''' <summary>作業フォルダの中の新しい画像ファイルのパス。</summary>
    Private Function NewWorkFilePath(ByVal strPrefix As String, ByVal strExt As String) As String
        ' The folder is created on first use. The file name is appended to m_strWorkFolder
        ' directly, with no separator added.
        If Not IO.Directory.Exists(m_strWorkFolder) Then IO.Directory.CreateDirectory(m_strWorkFolder)
        Dim strPath As String
        Do
            m_PicFileCounter += 1
            strPath = m_strWorkFolder & strPrefix & m_PicFileCounter.ToString() & strExt
        Loop While IO.File.Exists(strPath)
        Return strPath
    End Function

    ''' <summary>画像を作業フォルダに保存する（Excel 保存で JPEG を選んだとき、印刷とプレビューは JPEG、ほかは PNG）。</summary>
    Private Function SaveWorkImage(ByVal img As Image, ByVal strPrefix As String, ByVal OutPut As cPrinterSetting.vbReportOutPut) As String
        ' Only Excel save can produce PNG, when the user has not chosen JPEG. Preview and print
        ' always use JPEG.
        Dim FlagJPEG As Boolean = (OutPut <> cPrinterSetting.vbReportOutPut.MM_ExcelSave) OrElse cPublicVar.m_FlagExcelSaveAsJPEG
        Dim strPath As String = NewWorkFilePath(strPrefix, If(FlagJPEG, ".jpg", ".png"))
        If FlagJPEG Then
            img.Save(strPath, Imaging.ImageFormat.Jpeg)
        Else
            img.Save(strPath, Imaging.ImageFormat.Png)
        End If
        m_CreatedFiles.Add(strPath)
        Return strPath
    End Function

    ''' <summary>
    ''' Converts millimetres to pixels at the preview or print resolution and clamps the result to
    ''' 1..4000. For example, 50 mm becomes 394 pixels at 200 dpi and 236 at 120 dpi.
    ''' </summary>
    Private Function PixelsOf(ByVal mm As Single, ByVal OutPut As cPrinterSetting.vbReportOutPut) As Integer
        Dim dpi As Single = If(OutPut = cPrinterSetting.vbReportOutPut.MM_Preview, PreviewDPI, PrintDPI)
        Return Math.Max(1, Math.Min(4000, CInt(mm / 25.4F * dpi)))
    End Function

    ''' <summary>
    ''' 写真 PicNum を幅 Wmm・高さ Hmm の枠の画像（画面と同じく大きさの割合・寄せと貼付物を含む）にして作業フォルダに
    ''' 保存し、そのパスを返す。写真が無いときは空文字列。Excel 保存では同じ写真・大きさの画像を使い回す。
    ''' </summary>
    Private Function MakePictureFile(ByVal AlbumIndex As Integer, ByVal PicNum As Integer, ByVal Wmm As Single, ByVal Hmm As Single, _
                                     ByVal OutPut As cPrinterSetting.vbReportOutPut) As String
        Dim strName As String = SafeItem(cPublicVar.PicArray, PicNum)
        If strName = String.Empty Then Return String.Empty
        ' アルバム以外の印刷（m_FlagPrintFolderSelect = False：サムネイル一覧、frmWhatisMeasure のサンプル）では
        ' PicArray はフォルダ mstrPath のファイル名
        Dim From As cAlbumObjectDraw.PictureFrom = cAlbumObjectDraw.PictureFrom.MM_FromAlbum
        Dim strFile As String = cPublicVar.m_AlbumTempDataFolderPath & strName
        ' The thumbnail folder is used only when not printing from the album and the file is
        ' missing from the album temp folder.
        If Not cPrinterSetting.m_FlagPrintFolderSelect AndAlso Not IO.File.Exists(strFile) Then
            From = cAlbumObjectDraw.PictureFrom.MM_FromThumbnail
            strFile = cDrawPicture.mstrPath & strName
        End If
        If Not IO.File.Exists(strFile) Then Return String.Empty
        Dim W As Integer = PixelsOf(Wmm, OutPut)
        Dim H As Integer = PixelsOf(Hmm, OutPut)
        ' The key includes the pixel size and the JPEG setting, so the same picture at another
        ' size or in another format gets its own image.
        Dim strKey As String = AlbumIndex.ToString() & "|" & PicNum.ToString() & "|" & strName & "|" & W.ToString() & "x" & H.ToString() & "|" & cPublicVar.m_FlagExcelSaveAsJPEG.ToString()

        ' Reuse is for Excel save only, and only while the cached file still exists. Preview and
        ' print always draw a fresh image.
        If OutPut = cPrinterSetting.vbReportOutPut.MM_ExcelSave AndAlso m_ExcelSavePicInfoArrayList IsNot Nothing Then
            For Each info As Object In m_ExcelSavePicInfoArrayList
                Dim pi As ExcelSavePicInfo = TryCast(info, ExcelSavePicInfo)
                If pi IsNot Nothing AndAlso pi.Key = strKey AndAlso IO.File.Exists(pi.FilePath) Then Return pi.FilePath
            Next
        End If

        Dim strPath As String = String.Empty
        Using pb As New PictureBox
            pb.Size = New Size(W, H)
            pb.Tag = 0
            ' PictureShow draws into a control the size of the frame, so the saved image already
            ' has the frame's pixel size and layout.
            cPictureShow.PictureShow(pb, strName, From, PicNum, False)
            ' Returning inside Using still disposes the PictureBox. No file is made or cached for
            ' a picture that draws nothing.
            If pb.Image Is Nothing Then Return String.Empty
            strPath = SaveWorkImage(pb.Image, "P" & AlbumIndex.ToString() & "_" & PicNum.ToString() & "_", OutPut)
            ' The bitmap is disposed once it is saved, because only the file path is passed on to
            ' the report.
            pb.Image.Dispose()
            pb.Image = Nothing
        End Using

        If OutPut = cPrinterSetting.vbReportOutPut.MM_ExcelSave Then
            If m_ExcelSavePicInfoArrayList Is Nothing Then m_ExcelSavePicInfoArrayList = New ArrayList
            m_ExcelSavePicInfoArrayList.Add(New ExcelSavePicInfo With {.Key = strKey, .FilePath = strPath})
        End If
        Return strPath
    End Function

    ''' <summary>写真 PicNum のマメ図（表示するものがあるとき）を幅 Wmm・高さ Hmm の画像にして保存し、そのパスを返す。</summary>
    Private Function MakeMamezuFile(ByVal PicNum As Integer, ByVal Wmm As Single, ByVal Hmm As Single, _
                                    ByVal OutPut As cPrinterSetting.vbReportOutPut) As String
        ' A picture number beyond the show array, or a Nothing array, means the picture has no
        ' plan to draw.
        If cAlbumMamezuArray.MamezuShowArray Is Nothing OrElse PicNum > cAlbumMamezuArray.MamezuShowArray.Length - 1 Then Return String.Empty
        If Not cAlbumMamezuArray.MamezuShowArray(PicNum) Then Return String.Empty
        Dim strName As String = SafeItem(cAlbumMamezuArray.MamezuPicArray, PicNum)
        If strName = String.Empty Then Return String.Empty
        Dim strPath As String = String.Empty
        Using pb As New PictureBox
            ' Mamezu images are not cached and are redrawn on every call, unlike photos on Excel
            ' save.
            pb.Size = New Size(PixelsOf(Wmm, OutPut), PixelsOf(Hmm, OutPut))
            pb.Tag = 0
            cAlbumMamezuDraw.MamezuPictureShow(pb, PicNum, strName, cAlbumObjectDraw.PictureFrom.MM_FromAlbum)
            If pb.Image Is Nothing Then Return String.Empty
            strPath = SaveWorkImage(pb.Image, "M" & PicNum.ToString() & "_", OutPut)
            pb.Image.Dispose()
            pb.Image = Nothing
        End Using
        Return strPath
    End Function
#End Region

#Region "アルバムのページ"
    ''' <summary>
    ''' アルバムのページ PageNum（Side 0 左・単ページ、1 右）を、升目 f の用紙の (OffsetX, OffsetY) mm の位置から書く。
    ''' 位置と大きさは画面と同じ cAlbumLayout.GetPageGeometry、書式はそのページのレイアウト（cPageAttribute）。
    ''' </summary>
    Friend Sub DrawAlbumPage(ByVal f As cPrintAttr.ReportFrame, ByVal AlbumIndex As Integer, ByVal PageNum As Integer, ByVal Side As Integer, _
                             ByVal OffsetX As Single, ByVal OffsetY As Single, ByVal OutPut As cPrinterSetting.vbReportOutPut)
        ' Every rectangle in g is in millimetres from the page's own top-left corner. OffsetX and
        ' OffsetY move the whole page, which is how the second page of a pair is placed.
        Dim g As cAlbumLayout.PageGeometry = cAlbumLayout.GetPageGeometry(PageNum, Side)
        Dim i As Integer
        Dim r As RectangleF

        ' ヘッダー
        If g.FlagHeader Then
            r = g.HeaderRect
            cPrintAttr.PutText(f, r.X + OffsetX, r.Y + OffsetY, r.Width, r.Height, SafeItem(cPublicVar.HeaderArray, PageNum), _
                               cPrintAttr.FontNameOf(cPageAttribute.GetHeaderFontName(PageNum)), cPageAttribute.GetHeaderFontSize(PageNum), _
                               cPageAttribute.GetHeaderFontBold(PageNum), cPageAttribute.GetHeaderULine(PageNum), _
                               cPrintAttr.AlbumColorOf(cPageAttribute.GetHeaderFontColor(PageNum)), _
                               cPrintAttr.ToReportHAlign(cPageAttribute.GetHeaderAlignH(PageNum)), cPrintAttr.ToReportVAlign(cPageAttribute.GetHeaderAlignV(PageNum)), True)
            cPrintAttr.PutBox(f, r.X + OffsetX, r.Y + OffsetY, r.Width, r.Height, cPageAttribute.GetHeaderStyle1(PageNum), _
                              cPageAttribute.GetHeaderStyle2(PageNum), cPageAttribute.GetHeaderStyleColor(PageNum))
            If cPageAttribute.GetHeaderLogoFlagShow(PageNum) Then
                DrawLogo(f, cAlbum1.GetHeaderFooterLogoFilePath(cPublicVar.EnumPHFTC.mm_TextHeader), r, OffsetX, OffsetY, _
                         cPageAttribute.GetHeaderLogoHeight(PageNum), cPageAttribute.GetHeaderLogoAlignH(PageNum), cPageAttribute.GetHeaderLogoAlignV(PageNum))
            End If
        End If

        ' フッター
        If g.FlagFooter Then
            r = g.FooterRect
            cPrintAttr.PutText(f, r.X + OffsetX, r.Y + OffsetY, r.Width, r.Height, SafeItem(cPublicVar.FooterArray, PageNum), _
                               cPrintAttr.FontNameOf(cPageAttribute.GetFooterFontName(PageNum)), cPageAttribute.GetFooterFontSize(PageNum), _
                               cPageAttribute.GetFooterFontBold(PageNum), cPageAttribute.GetFooterULine(PageNum), _
                               cPrintAttr.AlbumColorOf(cPageAttribute.GetFooterFontColor(PageNum)), _
                               cPrintAttr.ToReportHAlign(cPageAttribute.GetFooterAlignH(PageNum)), cPrintAttr.ToReportVAlign(cPageAttribute.GetFooterAlignV(PageNum)), True)
            cPrintAttr.PutBox(f, r.X + OffsetX, r.Y + OffsetY, r.Width, r.Height, cPageAttribute.GetFooterStyle1(PageNum), _
                              cPageAttribute.GetFooterStyle2(PageNum), cPageAttribute.GetFooterStyleColor(PageNum))
            If cPageAttribute.GetFooterLogoFlagShow(PageNum) Then
                DrawLogo(f, cAlbum1.GetHeaderFooterLogoFilePath(cPublicVar.EnumPHFTC.mm_TextFooter), r, OffsetX, OffsetY, _
                         cPageAttribute.GetFooterLogoHeight(PageNum), cPageAttribute.GetFooterLogoAlignH(PageNum), cPageAttribute.GetFooterLogoAlignV(PageNum))
            End If
        End If

        ' ページ番号
        If cPublicVar.m_FlagShowNumber Then
            DrawPageNumber(f, PageNum, g, OffsetX, OffsetY)
        End If

        ' 写真・タイトル・コメント・マメ図
        Dim FirstPicNum As Integer = cPageAttribute.GetTotalKosu(PageNum - 1)
        If g.PicLeft Is Nothing Then Exit Sub
        For i = 0 To g.PicLeft.Length - 1
            Dim PicNum As Integer = FirstPicNum + i + 1
            Dim X As Single = g.PicLeft(i) + OffsetX
            Dim Y As Single = g.PicTop(i) + OffsetY

            cPrintAttr.PutPicture(f, MakePictureFile(AlbumIndex, PicNum, g.PicW, g.PicH, OutPut), X, Y, g.PicW, g.PicH)
            cPrintAttr.PutBox(f, X, Y, g.PicW, g.PicH, cPageAttribute.GetPicStyle1(PageNum), cPageAttribute.GetPicStyle2(PageNum), _
                              cPageAttribute.GetPicStyleColor(PageNum))

            ' Title, comment and mamezu are drawn only when the layout has a text column (ComW >
            ' 0). The title and the comment are each skipped when their height is 0.
            If g.ComW > 0 Then
                Dim TX As Single = g.TextLeft(i) + OffsetX
                If g.FlagTitle AndAlso g.TitleH > 0 Then
                    cPrintAttr.PutText(f, TX, Y, g.ComW, g.TitleH, SafeItem(cPublicVar.TitleArray, PicNum), _
                                       cPrintAttr.FontNameOf(cPageAttribute.GetTitleFontName(PageNum)), cPageAttribute.GetTitleFontSize(PageNum), _
                                       cPageAttribute.GetTitleFontBold(PageNum), cPageAttribute.GetTitleULine(PageNum), _
                                       cPrintAttr.AlbumColorOf(cPageAttribute.GetTitleFontColor(PageNum)), _
                                       cPrintAttr.ToReportHAlign(cPageAttribute.GetTitleAlignH(PageNum)), cPrintAttr.ToReportVAlign(cPageAttribute.GetTitleAlignV(PageNum)), True)
                    cPrintAttr.PutBox(f, TX, Y, g.ComW, g.TitleH, cPageAttribute.GetTitleStyle1(PageNum), cPageAttribute.GetTitleStyle2(PageNum), _
                                      cPageAttribute.GetTitleStyleColor(PageNum))
                End If
                If g.FlagComment AndAlso g.CommentH > 0 Then
                    ' The comment starts below the title plus the gap, using the same X and width
                    ' as the title.
                    Dim CY As Single = Y + g.TitleH + g.TitleGap
                    cPrintAttr.PutText(f, TX, CY, g.ComW, g.CommentH, SafeItem(cPublicVar.CommentArray, PicNum), _
                                       cPrintAttr.FontNameOf(cPageAttribute.GetCommentFontName(PageNum)), cPageAttribute.GetCommentFontSize(PageNum), _
                                       cPageAttribute.GetCommentFontBold(PageNum), cPageAttribute.GetCommentULine(PageNum), _
                                       cPrintAttr.AlbumColorOf(cPageAttribute.GetCommentFontColor(PageNum)), _
                                       cPrintAttr.ToReportHAlign(cPageAttribute.GetCommentAlignH(PageNum)), cPrintAttr.ToReportVAlign(cPageAttribute.GetCommentAlignV(PageNum)), True)
                    cPrintAttr.PutBox(f, TX, CY, g.ComW, g.CommentH, cPageAttribute.GetCommentStyle1(PageNum), cPageAttribute.GetCommentStyle2(PageNum), _
                                      cPageAttribute.GetCommentStyleColor(PageNum))
                    ' マメ図はコメント欄の下に、マメ図の寄せで置く
                    If g.FlagMamezu AndAlso g.MamezuW > 0 AndAlso g.MamezuH > 0 Then
                        Dim MX As Single
                        Select Case cPageAttribute.GetMamezuAlignH(PageNum)
                            Case mObjectCommon.nAlignH.mm_hLeft : MX = TX
                            Case mObjectCommon.nAlignH.mm_hRight : MX = TX + g.ComW - g.MamezuW
                            ' For example, centred with ComW 60 and MamezuW 20 gives MX = TX + 20.
                            Case Else : MX = TX + (g.ComW - g.MamezuW) / 2
                        End Select
                        ' The plan's bottom edge is lined up with the bottom of the comment box,
                        ' so it sits inside the comment area.
                        Dim MY As Single = CY + g.CommentH - g.MamezuH
                        Dim strMamezu As String = MakeMamezuFile(PicNum, g.MamezuW, g.MamezuH, OutPut)
                        If strMamezu <> String.Empty Then
                            cPrintAttr.PutPicture(f, strMamezu, MX, MY, g.MamezuW, g.MamezuH)
                            cPrintAttr.PutBox(f, MX, MY, g.MamezuW, g.MamezuH, cPageAttribute.GetMamezuStyle1(PageNum), _
                                              cPageAttribute.GetMamezuStyle2(PageNum), cPageAttribute.GetMamezuStyleColor(PageNum))
                        End If
                    End If
                End If
            End If
        Next i
    End Sub

    ''' <summary>ヘッダー・フッター（r）のロゴ：高さ LogoH mm、縦横比はそのまま、寄せは AlignH・AlignV。</summary>
    Private Sub DrawLogo(ByVal f As cPrintAttr.ReportFrame, ByVal strFile As String, ByVal r As RectangleF, ByVal OffsetX As Single, ByVal OffsetY As Single, _
                         ByVal LogoH As Single, ByVal AlignH As mObjectCommon.nAlignH, ByVal AlignV As mObjectCommon.nAlignV)
        If strFile Is Nothing OrElse Not IO.File.Exists(strFile) Then Exit Sub
        Dim PicW, PicH As Integer
        Try
            ' The image is opened only to read its size and is disposed at once, so the logo file
            ' is not held open while the report uses it.
            Using img As Image = Image.FromFile(strFile)
                PicW = img.Width : PicH = img.Height
            End Using
        Catch
            Exit Sub
        End Try
        If PicW <= 0 Or PicH <= 0 Then Exit Sub
        ' A height of zero or less, or one taller than the band, becomes the band's height.
        If LogoH <= 0 Or LogoH > r.Height Then LogoH = r.Height
        Dim LogoW As Single = LogoH * PicW / PicH
        ' If the width would overflow, the width is limited and the height is worked back from it.
        ' For example, a 400×100 image with LogoH 10 in a band 30 wide gives LogoW 40, then 30,
        ' and LogoH 7.5.
        If LogoW > r.Width Then
            LogoW = r.Width
            LogoH = LogoW * PicH / PicW
        End If
        Dim X, Y As Single
        Select Case AlignH
            Case mObjectCommon.nAlignH.mm_hRight : X = r.Right - LogoW
            Case mObjectCommon.nAlignH.mm_Center : X = r.X + (r.Width - LogoW) / 2
            Case Else : X = r.X
        End Select
        Select Case AlignV
            Case mObjectCommon.nAlignV.mm_vDown : Y = r.Bottom - LogoH
            Case mObjectCommon.nAlignV.mm_vCenter : Y = r.Y + (r.Height - LogoH) / 2
            Case Else : Y = r.Y
        End Select
        cPrintAttr.PutPicture(f, strFile, X + OffsetX, Y + OffsetY, LogoW, LogoH)
    End Sub

    ''' <summary>
    ''' ページ番号（GetFormattedPageNum）：画面（cAlbum2.PageNumDrawR）と同じく、上（m_FlagTBSelect）なら用紙の上から
    ''' m_TBSpace - 1 mm、下なら用紙の下から m_TBSpace - 2 mm、左（m_FlagPosition 1）・中央（2）・右（3）は
    ''' 左右 15 mm と文字 m_LRSpace 字分の内側。画面では重ねて描くヘッダー・フッターとは、セルが重ならないよう
    ''' その外側（上ならヘッダーの上、下ならフッターの下）に置く。
    ''' </summary>
    Private Sub DrawPageNumber(ByVal f As cPrintAttr.ReportFrame, ByVal PageNum As Integer, ByVal g As cAlbumLayout.PageGeometry, _
                               ByVal OffsetX As Single, ByVal OffsetY As Single)
        Dim strPageNumber As String = cAlbum1.GetFormattedPageNum(PageNum)
        Dim FontSize As Single = cPublicVar.m_NumFontSize
        If FontSize <= 0 Then FontSize = 10
        ' Converts points to millimetres. At 10 pt the text height is 5.29 mm, the width of one
        ' character is 2.12 mm, and with m_LRSpace 2 the inner margin is 19.23 mm.
        Dim TextH As Single = FontSize * 1.5F * 25.4F / 72.0F
        Dim CharW As Single = FontSize * 0.6F * 25.4F / 72.0F
        Dim Inner As Single = 15.0F + cPublicVar.m_LRSpace * CharW
        Dim Y As Single
        If cPublicVar.m_FlagTBSelect Then
            Y = Math.Max(0, cPublicVar.m_TBSpace - 1)
            ' For example, with m_TBSpace 10 the text starts at Y 9. If the header starts at 12,
            ' TextH shrinks to 3 (or one row if that is larger). The text is moved up only if it
            ' still overlaps.
            If g.FlagHeader AndAlso Y + TextH > g.HeaderRect.Y AndAlso Y < g.HeaderRect.Bottom Then
                TextH = Math.Max(f.RowHmm, g.HeaderRect.Y - Y)
                If Y + TextH > g.HeaderRect.Y Then Y = Math.Max(0, g.HeaderRect.Y - TextH)
            End If
        Else
            Y = g.PaperH - Math.Max(0, cPublicVar.m_TBSpace - 2) - TextH
            ' On overlap, the number is moved down to start at the footer's bottom edge. Its
            ' height becomes the space left down to its old bottom, but never less than one row.
            If g.FlagFooter AndAlso Y < g.FooterRect.Bottom AndAlso Y + TextH > g.FooterRect.Y Then
                Dim Bottom As Single = Y + TextH
                Y = g.FooterRect.Bottom
                TextH = Math.Max(f.RowHmm, Bottom - Y)
            End If
        End If
        Dim Align As Global.XlsxReport.XLSX_HALIGN
        Select Case cPublicVar.m_FlagPosition
            Case 1 : Align = Global.XlsxReport.XLSX_HALIGN.XLSX_HALIGN_LEFT
            Case 3 : Align = Global.XlsxReport.XLSX_HALIGN.XLSX_HALIGN_RIGHT
            Case Else : Align = Global.XlsxReport.XLSX_HALIGN.XLSX_HALIGN_CENTER
        End Select
        ' The text spans the paper minus both inner margins. Position only changes the alignment
        ' within that band, and any value other than 1 or 3 centres it.
        cPrintAttr.PutText(f, Inner + OffsetX, Y + OffsetY, g.PaperW - 2 * Inner, TextH, strPageNumber, cPrintAttr.FontNameOf(cPublicVar.m_NumFontName), _
                           FontSize, False, False, Color.Black, Align, Global.XlsxReport.XLSX_VALIGN.XLSX_VALIGN_CENTER, False)
    End Sub
#End Region

#Region "出力"
    ''' <summary>Excel のシート名にできない文字を除き、31 文字までにして、ブックの中で重ならない名前にする。</summary>
    Private Function MakeSheetName(ByVal strBase As String, ByVal Used As Dictionary(Of String, SheetPos)) As String
        Dim s As String = If(strBase, String.Empty)
        ' These are the characters Excel does not allow in a sheet name. Each is replaced with "_"
        ' rather than removed, so the length does not change.
        For Each c As Char In New Char() {":"c, "\"c, "/"c, "?"c, "*"c, "["c, "]"c}
            s = s.Replace(c, "_"c)
        Next
        s = s.Trim()
        If s = String.Empty Then s = "Sheet"
        If s.Length > 31 Then s = s.Substring(0, 31)
        Dim Name As String = s
        Dim n As Integer = 1
        ' Names are compared upper-cased because Excel sheet names ignore case. A second "Album"
        ' becomes "Album(2)", and a 31-character base is cut to 28 characters to make room for
        ' "(2)".
        Do While Used.ContainsKey(Name.ToUpper())
            n += 1
            Dim suffix As String = "(" & n.ToString() & ")"
            Name = If(s.Length + suffix.Length > 31, s.Substring(0, 31 - suffix.Length), s) & suffix
        Loop
        Return Name
    End Function

    ''' <summary>アルバム（または台紙）の名前。無いとき "photomaster"。</summary>
    Private Function GetDocumentName() As String
        Dim strName As String
        If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
            strName = mFileSave.m_AlbumName
        Else
            strName = mFileSave.m_AlbumFrameName
        End If
        If strName Is Nothing OrElse strName = String.Empty Then strName = "photomaster"
        Return strName
    End Function

    ''' <summary>
    ''' アルバムを出力する。OutPut がプレビューならレポートを作って印刷プレビュー画面に表示できるようにし、
    ''' Excel 保存なら strFileName に保存し、それ以外は印刷する（仮想（PDF）プリンタは cVirtualPrint.VirtualPrint）。
    ''' StartPageNum～EndPageNum は表示中のグループのページの範囲（すべてのページのときは各グループの全ページ、
    ''' 複数のグループでは各グループのその範囲）。FlagEverySheet は出力の 1 ページごとにシートを分ける、
    ''' FlagFolder は 2 ページ（袋とじ・見開きの組）を 1 枚に並べる、FlagExcel97 は Excel 97 形式（XlsReport1）で保存する。
    ''' 体験版（m_FlagPassWord が False）の Excel 保存は最初の 1 ページ（1 シート）だけ。
    ''' </summary>
    Friend Sub OutPutAlbumReport(ByVal OutPut As cPrinterSetting.vbReportOutPut, ByVal strFileName As String, _
                                 ByVal StartPageNum As Integer, ByVal EndPageNum As Integer, ByVal nCopies As Integer, _
                                 ByVal FlagEverySheet As Boolean, ByVal FlagFolder As Boolean, ByVal FlagExcel97 As Boolean)
        Dim FlagExcel As Boolean = (OutPut = cPrinterSetting.vbReportOutPut.MM_ExcelSave)
        Dim FlagPreview As Boolean = (OutPut = cPrinterSetting.vbReportOutPut.MM_Preview)
        Dim Report As Global.XlsxReport.ReportControl
        Dim CurrentTab As Integer = cAlbumMultiShow.m_AlbumTabIndex
        Dim Groups As List(Of Integer) = GetOutPutGroups()
        Dim FlagMultiGroup As Boolean = (Groups.Count > 1)
        Dim PageSelect As cPrinterSetting.PageSelect
        Dim Sheets As New Dictionary(Of String, SheetPos)
        Dim OneSheet As SheetPos = Nothing
        Dim OutPageNum As Integer = 0
        Dim FlagStop As Boolean = False
        Dim FlagProgress As Boolean = False
        Dim FlagSwitched As Boolean = False
        Dim GroupNo As Integer = 0

        ' XlsReport1 is used only when both Excel save and the Excel 97 flag are set. Preview and
        ' print with the Excel 97 flag still go through XlsxReport1.
        If FlagExcel AndAlso FlagExcel97 Then
            Report = cPrinterSetting.PrintPreviewForm.XlsReport1
        Else
            Report = cPrinterSetting.PrintPreviewForm.XlsxReport1
        End If
        If FlagExcel Then
            PageSelect = cPublicVar.m_ExcelPageSelect
        Else
            PageSelect = cPrinterSetting.m_PrintPageSelect
        End If

        ' Only the list of files to delete is cleared here. The Excel image cache is kept, so
        ' later calls can reuse the images it holds.
        m_strWorkFolder = cPublicVar.m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuWorkFolder
        m_CreatedFiles.Clear()
        If m_ExcelSavePicInfoArrayList Is Nothing Then m_ExcelSavePicInfoArrayList = New ArrayList

        ' The pre-print flag and cPrintAttr.m_Report are set before any drawing and reset in
        ' Finally, even if output fails part way.
        cAlbumLayout.m_FlagPrePrint = True
        cPrintAttr.m_Report = Report
        Try
            ' ブックを始める（Excel 保存は Finish でこのファイルに保存される）
            If FlagExcel97 AndAlso FlagExcel Then
                Report.Start.Create(CInt(Global.XlsReport.XLS_VERSION.XLS_VERSION_EXCEL97), strFileName)
            Else
                ' The xlsx book gets a file name only on Excel save. Preview and print start a
                ' book with no file name.
                Report.Start.Create(CInt(Global.XlsxReport.XLSX_VERSION.XLSX_VERSION_EXCEL2007), If(FlagExcel, strFileName, String.Empty))
            End If
            Report.Option.OverFit = True

            If FlagPreview AndAlso cAlbum1.IsFormShown("frmProgressBar") Then
                FlagProgress = True
                frmProgressBar.ProgressBar1.Value = 0
                ' The bar's maximum comes from the page count already stored on the preview form,
                ' and is at least 1.
                frmProgressBar.ProgressBar1.Maximum = Math.Max(1, cPrinterSetting.PrintPreviewForm.emTotalPageNum)
            End If

            ' 表示中のグループのデータをグループのデータに戻しておく（出力のあと読み込み直す）
            cAlbumMultiShow.AlbumMultiShowRestoreData(CurrentTab, True)

            ' ページを始めて終える：シート（PerOneSheet は 1 つ、EverySheet とプレビュー・印刷はページごと）
            Dim BeginPage As Func(Of String, SheetPos) = _
                Function(strSheetBase As String) As SheetPos
                    Dim pos As SheetPos
                    ' The page number is increased before Begin, so output pages are numbered from
                    ' 1 in the order they are written.
                    OutPageNum += 1
                    ' A new worksheet per page is made in EverySheet mode and for all preview and
                    ' print output. Only Excel one-sheet mode reuses OneSheet, which is created on
                    ' the first call.
                    If FlagEverySheet OrElse Not FlagExcel Then
                        pos = New SheetPos With {.Name = MakeSheetName(strSheetBase, Sheets)}
                        Sheets.Add(pos.Name.ToUpper(), pos)
                    Else
                        If OneSheet Is Nothing Then
                            OneSheet = New SheetPos With {.Name = MakeSheetName(strSheetBase, Sheets)}
                            Sheets.Add(OneSheet.Name.ToUpper(), OneSheet)
                        End If
                        pos = OneSheet
                    End If
                    Report.Page.Begin(pos.Name, OutPageNum)
                    Return pos
                End Function
            Dim EndPage As Action(Of SheetPos) = _
                Sub(pos As SheetPos)
                    If cPrintAttr.m_LastFrame IsNot Nothing Then
                        ' The position moves down by the frame just finished, so the next page
                        ' stacked on the same worksheet starts below it.
                        pos.RowBase += cPrintAttr.m_LastFrame.NRow
                        pos.TopPt += cPrintAttr.m_LastFrame.HeightPt
                        If FlagExcel AndAlso FlagEverySheet Then
                            ' Sheets.Count is used as the index of the current worksheet, which
                            ' holds because EverySheet adds exactly one entry per page.
                            cExcelCellWidthAdjust.SetExcelSaveColInfo(Sheets.Count, 0, 0, 0, cPrintAttr.m_LastFrame.NCol)
                        End If
                    End If
                    Report.Page.End()
                    ' Clearing the frame means a page that draws no frame does not advance the
                    ' position a second time.
                    cPrintAttr.m_LastFrame = Nothing
                    If FlagProgress Then
                        frmProgressBar.ProgressBar1.Value = Math.Min(frmProgressBar.ProgressBar1.Maximum, OutPageNum)
                    End If
                    Application.DoEvents()
                    ' 体験版の Excel 保存は 1 ページ（1 シート）だけ
                    If FlagExcel AndAlso cPublicVar.m_FlagPassWord = False Then FlagStop = True
                    ' FlagStop is checked by every loop below, so a break ends output after the
                    ' current page is closed.
                    If cPublicVar.m_FlagBreak Then FlagStop = True
                End Sub
            ' 見開き印刷の裏の空きページ（升目だけ）
            Dim BlankPage As Action(Of String, Single, Single) = _
                Sub(strSheetBase As String, W As Single, H As Single)
                    Dim pos As SheetPos = BeginPage(strSheetBase)
                    cPrintAttr.BeginFrame(W, H, pos.RowBase, pos.TopPt, 0)
                    EndPage(pos)
                End Sub
            ' Blank back pages are only added for roll preview and print, never on Excel save or
            ' folder output.
            Dim FlagRollBlank As Boolean = cPrinterSetting.m_FlagPageRoll AndAlso Not FlagFolder AndAlso Not FlagExcel

            Dim strBookSheetName As String
            ' With several groups, the document name is the base name for sheets. In per-page
            ' mode, MakeSheetName adds "(2)", "(3)" and so on when the same base repeats.
            If FlagMultiGroup Then
                strBookSheetName = GetDocumentName()
            Else
                strBookSheetName = cAlbumMultiShow.GetAlbumGroupName(Groups(0))
            End If

            ' 表紙（表示中のグループの用紙で）
            If cPrinterSetting.m_FlagShowCover Then
                Dim pos As SheetPos = BeginPage(If(FlagEverySheet, "表紙", strBookSheetName))
                cPrintAttr.m_CoverRowOffset = pos.RowBase
                cPrintAttr.m_CoverTopPoint = pos.TopPt
                cPrintAttr.PrintCoverDraw(OutPut)
                ' The cover size is read before EndPage clears m_LastFrame, because the blank back
                ' page needs it.
                Dim CoverW As Single = cPrintAttr.m_LastFrame.PaperWmm, CoverH As Single = cPrintAttr.m_LastFrame.PaperHmm
                EndPage(pos)
                cPrintAttr.m_CoverRowOffset = 0
                cPrintAttr.m_CoverTopPoint = 0
                If FlagRollBlank AndAlso Not FlagStop Then BlankPage("表紙", CoverW, CoverH)
            End If

            For Each GroupTab As Integer In Groups
                If FlagStop Then Exit For
                Dim AlbumIndex As Integer = cAlbumMultiShow.GetAlbumIndex(GroupTab)
                Dim sP As Integer, eP As Integer

                ' Loading the group sets m_TotalpageNum and the page data that GetPagePairs (with
                ' True) and DrawAlbumPage read. FlagSwitched makes Finally reload the tab that was
                ' on show.
                cAlbumMultiShow.AlbumMultiShowSetData(GroupTab)
                FlagSwitched = True
                ' GroupNo is increased before any skip, so it counts every group that is visited,
                ' including ones skipped for being out of range.
                GroupNo += 1

                ' このグループの出力するページ
                If PageSelect = cPrinterSetting.PageSelect.MM_AllPage Then
                    sP = 1
                    eP = cPublicVar.m_TotalpageNum
                ElseIf PageSelect = cPrinterSetting.PageSelect.MM_ShownPage AndAlso FlagMultiGroup AndAlso GroupTab <> CurrentTab Then
                    Continue For
                Else
                    sP = StartPageNum
                    eP = EndPageNum
                End If
                If sP < 1 Then sP = 1
                ' The range is clipped to this group. For example, 3 to 10 on 6 pages gives 3 to
                ' 6, while a 2-page group gives 3 to 2 and is skipped together with its title
                ' page.
                If eP > cPublicVar.m_TotalpageNum Then eP = cPublicVar.m_TotalpageNum
                If sP > eP Then Continue For

                Dim strGroupName As String = cAlbumMultiShow.GetAlbumGroupName(GroupTab)
                Dim strSheetPrefix As String = If(FlagMultiGroup, strGroupName & "_", String.Empty)

                ' グループ名のページ
                If cPrinterSetting.m_FlagShowGroupTitle Then
                    Dim pos As SheetPos = BeginPage(If(FlagEverySheet, strGroupName & "(鑑)", strBookSheetName))
                    cPrintAttr.PrintGroupTitleDraw(GroupTab, OutPut, pos.RowBase, pos.TopPt, GroupNo, 0)
                    Dim TitleW As Single = cPrintAttr.m_LastFrame.PaperWmm, TitleH As Single = cPrintAttr.m_LastFrame.PaperHmm
                    EndPage(pos)
                    If FlagRollBlank AndAlso Not FlagStop Then BlankPage(strGroupName & "(鑑)", TitleW, TitleH)
                End If
                If FlagStop Then Exit For

                If FlagFolder OrElse FlagRollBlank Then
                    ' 2 ページずつの組
                    For Each pair As Integer() In GetPagePairs(GroupTab, sP, eP, True)
                        If FlagStop Then Exit For
                        Dim g1 As cAlbumLayout.PageGeometry = cAlbumLayout.GetPageGeometry(pair(0), 0)
                        ' The whole paired sheet uses the left page's cell width adjustment.
                        Dim Adjust As Single = cPrintAttr.GetCellWidthAdjust(pair(0))
                        If FlagFolder Then
                            ' 袋とじ：縦の用紙は横に、横の用紙は縦に 2 ページ並べて 1 枚
                            Dim FlagSideBySide As Boolean = (cPageAttribute.GetFlagTY(pair(0)) = 0)
                            Dim W As Single = If(FlagSideBySide, g1.PaperW * 2, g1.PaperW)
                            Dim H As Single = If(FlagSideBySide, g1.PaperH, g1.PaperH * 2)
                            ' Labels read "3-4" for a pair and "5" for a single page. They are
                            ' used as worksheet names only in EverySheet mode.
                            Dim strLabel As String = pair(0).ToString() & If(pair(1) > 0, "-" & pair(1).ToString(), String.Empty)
                            Dim pos As SheetPos = BeginPage(If(FlagEverySheet, strSheetPrefix & strLabel, strBookSheetName))
                            Dim f As cPrintAttr.ReportFrame = cPrintAttr.BeginFrame(W, H, pos.RowBase, pos.TopPt, Adjust)
                            DrawAlbumPage(f, AlbumIndex, pair(0), 0, 0, 0, OutPut)
                            If pair(1) > 0 Then
                                DrawAlbumPage(f, AlbumIndex, pair(1), 1, If(FlagSideBySide, g1.PaperW, 0), If(FlagSideBySide, 0, g1.PaperH), OutPut)
                            End If
                            EndPage(pos)
                        Else
                            ' 見開き印刷：左右のページを 1 ページずつ、組の片側が無ければ空きのページ
                            For s As Integer = 0 To 1
                                If FlagStop Then Exit For
                                If pair(s) > 0 Then
                                    Dim gs As cAlbumLayout.PageGeometry = cAlbumLayout.GetPageGeometry(pair(s), s)
                                    Dim pos As SheetPos = BeginPage(strSheetPrefix & pair(s).ToString())
                                    Dim f As cPrintAttr.ReportFrame = cPrintAttr.BeginFrame(gs.PaperW, gs.PaperH, pos.RowBase, pos.TopPt, cPrintAttr.GetCellWidthAdjust(pair(s)))
                                    DrawAlbumPage(f, AlbumIndex, pair(s), s, 0, 0, OutPut)
                                    EndPage(pos)
                                Else
                                    BlankPage(strSheetPrefix & pair(0).ToString() & "(空き)", g1.PaperW, g1.PaperH)
                                End If
                            Next s
                        End If
                    Next pair
                Else
                    For p As Integer = sP To eP
                        If FlagStop Then Exit For
                        Dim gp As cAlbumLayout.PageGeometry = cAlbumLayout.GetPageGeometry(p, 0)
                        ' Sheets are named by page number, prefixed with the group name when there
                        ' are several groups. Excel one-sheet mode stacks every page on the book
                        ' sheet.
                        Dim pos As SheetPos = BeginPage(If(FlagEverySheet OrElse Not FlagExcel, strSheetPrefix & p.ToString(), strBookSheetName))
                        Dim f As cPrintAttr.ReportFrame = cPrintAttr.BeginFrame(gp.PaperW, gp.PaperH, pos.RowBase, pos.TopPt, cPrintAttr.GetCellWidthAdjust(p))
                        DrawAlbumPage(f, AlbumIndex, p, 0, 0, 0, OutPut)
                        EndPage(pos)
                    Next p
                End If
            Next GroupTab
        Catch ex As Exception
            ' After an error the message is shown, and the code still goes on to preview, save or
            ' print whatever was written before the error.
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            ' 表示中のグループを読み込み直す
            If FlagSwitched Then cAlbumMultiShow.AlbumMultiShowSetData(CurrentTab)
            cPrintAttr.m_Report = Nothing
            cPrintAttr.m_LastFrame = Nothing
            cAlbumLayout.m_FlagPrePrint = False
            ' Images are kept on Excel save, so the cached entries in m_ExcelSavePicInfoArrayList
            ' still point to existing files. A file that cannot be deleted is left in place.
            If Not FlagExcel Then
                For Each strPath As String In m_CreatedFiles
                    Try
                        IO.File.Delete(strPath)
                    Catch
                    End Try
                Next
            End If
            m_CreatedFiles.Clear()
        End Try

        Select Case OutPut
            Case cPrinterSetting.vbReportOutPut.MM_Preview
                If FlagProgress Then
                    frmProgressBar.Hide()
                    frmProgressBar.Close()
                End If
                With Report.Option
                    .ViewCaption = "印刷プレビュー"
                    .ViewSaveButtonHide = True
                    .ViewZoom = Global.XlsxReport.XLSX_ZOOMMODE.XLSX_ZOOMMODE_ONE
                    .ViewPage = 1
                End With
                Report.Out.PreView()
                ' The preview's own page count replaces the stored total, so the "1/N" label
                ' matches what the report holds.
                cPrinterSetting.PrintPreviewForm.emTotalPageNum = Math.Max(1, Report.Out.PageCount)
                cPrinterSetting.PrintPreviewForm.txtPageNum.Text = "1/" & cPrinterSetting.PrintPreviewForm.emTotalPageNum.ToString()

            Case cPrinterSetting.vbReportOutPut.MM_ExcelSave
                ' Finish writes the file named in Create. Opening or reporting is skipped after an
                ' error and in per-group-file mode.
                Report.Start.Finish()
                If Report.ErrorNo <> 0 Then
                    MessageBox.Show(Report.ErrorMessage, "Excelファイル保存", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ElseIf cPublicVar.m_CPSelection <> cPublicVar.EnumSheet.mm_GroupEveryFile Then
                    ' 1 つのファイルの保存はここで開くか知らせる（グループごとのファイルは DoExcelSave がまとめて）
                    If cPublicVar.m_FlagExcelOpen Then
                        If My.Computer.FileSystem.FileExists(strFileName) Then
                            cAPIFunctions.ShellExecute(cAlbum1.GetAlbumHandle(), "open", strFileName, vbNullString, vbNullString, cAPIFunctions.SW_SHOWNORMAL)
                        End If
                    Else
                        MessageBox.Show("Excelへ保存しました", "〈Excelへの保存〉", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    End If
                End If

            Case Else
                ' 印刷
                If cPrinterSetting.PrinterDeviceName <> String.Empty Then
                    Report.Option.SetPrinter(False, cPrinterSetting.PrinterDeviceName)
                End If
                ' The virtual-printer check always looks at XlsxReport1. It is given the caller's
                ' page range and copy count, not the report's pages.
                If cVirtualPrint.IsVirtualPrinter(cPrinterSetting.PrintPreviewForm.XlsxReport1) Then
                    Dim blnPreview As Boolean = False
                    cVirtualPrint.VirtualPrint(StartPageNum, EndPageNum, nCopies, blnPreview)
                ElseIf nCopies > 0 Then
                    ' When nCopies is 0, the copy count is left to the printer's own setting.
                    Report.Out.DoPrint(GetDocumentName(), String.Empty, nCopies)
                Else
                    Report.Out.DoPrint(GetDocumentName(), String.Empty)
                End If
                If Report.ErrorNo <> 0 Then
                    MessageBox.Show(Report.ErrorMessage, "印刷", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' 1 ページずつ出力する（Excel 保存ではすべてのページを 1 つのシートに）。OutPut はプレビュー・印刷・Excel 保存、
    ''' strFileName は保存するファイル、StartPageNum～EndPageNum は出力するページ、nCopies は部数（0 はプリンタの設定）。
    ''' </summary>
    Public Sub Print_Preview_ExcelSavePerOneSheet(ByVal OutPut As cPrinterSetting.vbReportOutPut, ByVal strFileName As String, _
                                                  ByVal StartPageNum As Integer, ByVal EndPageNum As Integer, ByVal nCopies As Integer)
        ' The arguments are FlagEverySheet False, FlagFolder False and FlagExcel97 False. With
        ' roll printing on and not saving to Excel, OutPutAlbumReport still builds left and right
        ' pages with blanks.
        OutPutAlbumReport(OutPut, strFileName, StartPageNum, EndPageNum, nCopies, False, False, False)
    End Sub

    ''' <summary>
    ''' 1 ページごとにシートを分けて出力する（Excel 保存）。印刷・プレビューでは見開き印刷（m_FlagPageRoll）にも使う。
    ''' </summary>
    Public Sub Print_Preview_ExcelSaveEverySheet(ByVal OutPut As cPrinterSetting.vbReportOutPut, ByVal strFileName As String, _
                                                 ByVal StartPageNum As Integer, ByVal EndPageNum As Integer, ByVal nCopies As Integer)
        ' FlagEverySheet True gives one worksheet per output page on Excel save. Preview and print
        ' already use a worksheet per page in every mode.
        OutPutAlbumReport(OutPut, strFileName, StartPageNum, EndPageNum, nCopies, True, False, False)
    End Sub
#End Region

End Module
End Namespace

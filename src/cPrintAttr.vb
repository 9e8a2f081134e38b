' Lays out each printed page as a grid of equal columns and rows on a report sheet, then writes
' text, borders and pictures into it by millimetre positions. A page is started after the report's
' Page.Begin with BeginFrame. BeginFrame sizes the page's columns and rows, records the grid in
' m_LastFrame and returns the ReportFrame that every Put routine needs. PutText, PutBox and
' PutLineBox turn a millimetre rectangle into a cell range through GetCellRange, while PutPicture
' places images in points offset by TopPt. m_ExcelSizeAdjust stays 1.0 until SetExcelSizeAdjust
' runs, and BeginFrame folds it into every page's column widths. PrintCoverDraw and
' PrintGroupTitleDraw take paper size and margins from cPublicVar and drive these helpers.
Option Strict Off
Option Explicit On

Imports System.Drawing

Namespace FreePhotomasterPro.NET
''' <summary>
''' 印刷・印刷プレビュー・Excel 保存でレポート（VB-Report の XlsxReport1 / XlsReport1）の 1 ページに書き込む部品。
''' 1 ページはシートの上で、幅 cPrintPreviewEx.ColPoint（mm）の列と、それとほぼ同じ高さの行の升目になる。
''' 用紙の左上からの mm の位置を升目に直して、文字は結合したセルに、写真は位置と大きさ（ポイント）を
''' 指定して貼る。同じシートに何ページも続けるときは、前のページの行の下から始める（改ページはレポートが入れる）。
''' 表紙（PrintCoverDraw）とグループ名のページ（PrintGroupTitleDraw）もここで書く。
''' </summary>
Module cPrintAttr

    ''' <summary>書き込み先のレポート。Nothing のときは印刷プレビュー画面の XlsxReport1。</summary>
    Friend m_Report As Global.XlsxReport.ReportControl

    ''' <summary>Excel の列幅の補正倍率（オプションの手動補正 m_ExcelManualCorrect（%）から SetExcelSizeAdjust が決める）。</summary>
    Public m_ExcelSizeAdjust As Single = 1.0F

    ''' <summary>表紙を書くページの上にある、同じシートの行数とその高さ（ポイント）。表紙はふつうシートの先頭。</summary>
    Friend m_CoverRowOffset As Integer
    ''' <summary>
    ''' Both start at 0, so unless set otherwise the cover begins at row 1 at the very top of the
    ''' sheet.
    ''' </summary>
    Friend m_CoverTopPoint As Single

    ''' <summary>最後に始めたページの升目。</summary>
    Friend m_LastFrame As ReportFrame

    ''' <summary>
    ''' レポートの 1 ページの升目：用紙の大きさ（mm）、シートでの最初の行の前の行数と位置（ポイント）、
    ''' 列の幅と行の高さ（mm）、列数と行数。
    ''' </summary>
    Friend Class ReportFrame
        Public Report As Global.XlsxReport.ReportControl
        Public PaperWmm As Single
        Public PaperHmm As Single
        ''' <summary>
        ''' GetCellRange adds RowBase to every row it returns, and BeginFrame adds it to the rows it
        ''' sizes, so a later page never resizes or overwrites an earlier page's rows on the same
        ''' sheet.
        ''' </summary>
        Public RowBase As Integer
        ''' <summary>
        ''' Used only by PutPicture: pictures are placed in points on the sheet rather than by cell,
        ''' so they need this page's vertical start.
        ''' </summary>
        Public TopPt As Single
        Public ColWmm As Single
        ''' <summary>
        ''' Derived as PaperHmm / NRow, so the rows add up exactly to the paper height. Columns keep
        ''' the fixed ColWmm instead, so their total can exceed the paper width slightly.
        ''' </summary>
        Public RowHmm As Single
        Public NCol As Integer
        Public NRow As Integer
        ''' <summary>Excel に書く列幅の倍率（補正）。写真の横の位置と幅も同じ倍率にする。</summary>
        Public WidthRate As Single = 1.0F

        ''' <summary>このページの行の高さの合計（ポイント）。</summary>
        Public ReadOnly Property HeightPt As Single
            Get
                ' Because RowHmm * NRow equals PaperHmm, this is the paper height in points; 297
                ' mm gives about 841.9 pt.
                Return MmToPt(RowHmm) * NRow
            End Get
        End Property
    End Class

#Region "Excel の大きさの補正"
    ''' <summary>
    ''' 起動時（Thumbnail の Load）に、レイアウトごとの列幅の補正の表（cExcelCellWidthAdjust）の名前を作り、
    ''' オプションの手動補正（m_ExcelManualCorrect、%）から列幅の補正倍率を決める。
    ''' </summary>
    Public Sub SetExcelSizeAdjust()
        If cPublicVar.tmStyle IsNot Nothing Then
            ' Runs only once a style table exists. The multiplier below is set either way.
            cExcelCellWidthAdjust.PreSetCellWidthAdjustArray()
        End If
        ' A manual correction of -5 (%) gives 0.95 and +10 gives 1.1.
        m_ExcelSizeAdjust = 1.0F + cPublicVar.m_ExcelManualCorrect / 100.0F
        ' A correction of -100 % or less would give zero or negative column widths, so it falls
        ' back to no correction.
        If m_ExcelSizeAdjust <= 0 Then m_ExcelSizeAdjust = 1.0F
    End Sub

    ''' <summary>
    ''' ページ PageNum のレイアウトの列幅の補正（%）。表はスタイル（0～3）×レイアウト（0～5）と用紙の縦横で引く。
    ''' </summary>
    Friend Function GetCellWidthAdjust(ByVal PageNum As Integer) As Single
        Try
            ' Reads the page's layout style, its selected sheet and its orientation flag to pick
            ' the table entry.
            Dim Style As Integer = cPublicVar.tmPageInfo(PageNum).tmLayoutStyle
            Dim Sheet As Integer = cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum
            Dim TY As Integer = cPageAttribute.GetFlagTY(PageNum)
            ' Each style owns six consecutive columns of the table, so style 2 with sheet 3 reads
            ' column 15 in the orientation row TY.
            Return cExcelCellWidthAdjust.m_CellWidthAdjustArray(TY, Sheet + Style * 6).CellWidthAdjust
        Catch
            ' Any failure, such as a page or table entry out of range, yields 0 %, which
            ' BeginFrame turns into a factor of 1.
            Return 0
        End Try
    End Function
#End Region

#Region "升目"
    Friend Function MmToPt(ByVal mm As Single) As Single
        ' 72 points to the inch and 25.4 mm to the inch, so 10 mm is about 28.35 pt.
        Return mm * 72.0F / 25.4F
    End Function

    ''' <summary>書き込み先のレポート。</summary>
    Friend Function GetReport() As Global.XlsxReport.ReportControl
        ' Checked on every call, so setting m_Report later redirects all output from then on.
        If m_Report Is Nothing Then Return cPrinterSetting.PrintPreviewForm.XlsxReport1
        Return m_Report
    End Function

    ''' <summary>セルの番地（"B3"）。</summary>
    Friend Function CellName(ByVal Row As Integer, ByVal Col As Integer) As String
        Dim s As String = String.Empty
        Dim n As Integer = Col
        ' Bijective base 26 with no zero digit: column 28 gives remainder 1 ("B"), then (28 - 1 -
        ' 1) \ 26 = 1 gives "A", so the name is "AB". A column of 0 or less adds no letters and
        ' returns only the row number.
        Do While n > 0
            Dim m As Integer = (n - 1) Mod 26
            s = Chr(65 + m) & s
            n = (n - 1 - m) \ 26
        Loop
        Return s & Row.ToString()
    End Function

    ''' <summary>
    ''' 用紙の大きさ（mm）に合うレポートの用紙番号（DEVMODE：9 A4、8 A3、12 B4、13 B5、11 A5、1 レター）。
    ''' 合うものがなければそれが入るいちばん小さい用紙（なければ A3、ページは用紙に縮めて入れる）。
    ''' </summary>
    Friend Function GetReportPaperCode(ByVal PaperWmm As Single, ByVal PaperHmm As Single) As Integer
        ' Compares short and long sides, so a landscape sheet matches its portrait paper.
        Dim ShortSide As Single = Math.Min(PaperWmm, PaperHmm)
        Dim LongSide As Single = Math.Max(PaperWmm, PaperHmm)
        Dim Papers(,) As Single = {{148, 210, 11}, {182, 257, 13}, {210, 297, 9}, {215.9F, 279.4F, 1}, {257, 364, 12}, {297, 420, 8}}
        For i As Integer = 0 To Papers.GetUpperBound(0)
            ' An exact match allows 3 mm either way: 216 by 279 mm matches the letter row.
            If Math.Abs(Papers(i, 0) - ShortSide) <= 3 And Math.Abs(Papers(i, 1) - LongSide) <= 3 Then Return CInt(Papers(i, 2))
        Next
        For i As Integer = 0 To Papers.GetUpperBound(0)
            ' Without an exact match the first row that fits both sides wins, so the table order
            ' decides which paper is smallest. For 212 by 280 mm, A4 fails on the 210 mm short
            ' side and letter is chosen.
            If Papers(i, 0) >= ShortSide And Papers(i, 1) >= LongSide Then Return CInt(Papers(i, 2))
        Next
        Return 8
    End Function

    ''' <summary>
    ''' レポートの新しいページ（Page.Begin の後）に、幅 PaperWmm・高さ PaperHmm（mm）の用紙の升目を作る。
    ''' RowBase はシートでこのページより上にある行数、TopPt はその高さの合計（ポイント）。
    ''' WidthAdjust はレイアウトの列幅の補正（%）。用紙・向き・余白（0、ページの余白は升目の中にある）も設定する。
    ''' </summary>
    Friend Function BeginFrame(ByVal PaperWmm As Single, ByVal PaperHmm As Single, ByVal RowBase As Integer, _
                               ByVal TopPt As Single, ByVal WidthAdjust As Single) As ReportFrame
        Dim f As New ReportFrame
        Dim c As Integer, r As Integer

        ' A missing size on either side gives a 210 by 297 mm page.
        If PaperWmm <= 0 Or PaperHmm <= 0 Then
            PaperWmm = 210 : PaperHmm = 297
        End If
        f.Report = GetReport()
        f.PaperWmm = PaperWmm
        f.PaperHmm = PaperHmm
        f.RowBase = RowBase
        f.TopPt = TopPt
        f.ColWmm = cPrintPreviewEx.ColPoint
        ' A column width of 0.2 mm or less, including an unset 0, falls back to 1.97 mm.
        If f.ColWmm <= 0.2F Then f.ColWmm = 1.97F
        ' Combines the global manual correction with the layout's own percentage: 1.0 * (1 + 5 /
        ' 100) = 1.05. It widens only what is written to the sheet; grid positions stay in
        ' unscaled millimetres.
        f.WidthRate = m_ExcelSizeAdjust * (1.0F + WidthAdjust / 100.0F)
        If f.WidthRate <= 0 Then f.WidthRate = 1.0F
        ' Rounds up so the columns cover the whole width. The 0.01 keeps an exact division from
        ' adding a column through floating-point error: 210 mm over 1.97 mm gives 106.6, so 107
        ' columns.
        f.NCol = Math.Max(1, CInt(Math.Ceiling(PaperWmm / f.ColWmm - 0.01)))
        ' Rows are rounded rather than rounded up, and RowHmm then stretches them to fit: 297 /
        ' 1.97 = 150.8 gives 151 rows of about 1.967 mm.
        f.NRow = Math.Max(1, CInt(Math.Round(PaperHmm / f.ColWmm)))
        f.RowHmm = PaperHmm / f.NRow

        With f.Report.Page
            .PaperSize = GetReportPaperCode(PaperWmm, PaperHmm)
            ' Only a strictly wider page is landscape; a square page stays portrait.
            If PaperWmm > PaperHmm Then
                .Orientation = Global.XlsxReport.XLSX_ORIENTATION.XLSX_ORI_LANDSCAPE
            Else
                .Orientation = Global.XlsxReport.XLSX_ORIENTATION.XLSX_ORI_PORTRAIT
            End If
            ' Margins are zero so the grid itself spans the sheet and carries the page margins as
            ' ordinary cells.
            .Margin(0, 0, 0, 0)
            .HeaderFooterMargin(0, 0)
            For c = 1 To f.NCol
                .ColumnWidth(c) = MmToPt(f.ColWmm) * f.WidthRate
            Next c
            For r = 1 To f.NRow
                .RowHeight(RowBase + r) = MmToPt(f.RowHmm)
            Next r
        End With
        ' 左上と右下のセルを書いて、ページが用紙全体（余白を含む）になるようにする
        f.Report.Cell(CellName(RowBase + 1, 1)).Value = Nothing
        f.Report.Cell(CellName(RowBase + f.NRow, f.NCol)).Value = Nothing

        ' Overwritten by each new page, so it always describes the page begun last.
        m_LastFrame = f
        Return f
    End Function

    ''' <summary>用紙の左上からの位置と大きさ（mm）を升目の範囲（行・列）にする。</summary>
    Friend Sub GetCellRange(ByVal f As ReportFrame, ByVal X As Single, ByVal Y As Single, ByVal W As Single, ByVal H As Single, _
                            ByRef Row1 As Integer, ByRef Col1 As Integer, ByRef Row2 As Integer, ByRef Col2 As Integer)
        ' Col1 is the cell starting nearest to X and Col2 the cell ending nearest to X + W. With
        ' ColWmm 2, X 10 and W 20, columns 6 to 15 are chosen, covering 10 to 30 mm. Math.Round
        ' rounds halves to even, so X 5 gives 2.5, which rounds to 2 and makes Col1 3.
        Col1 = CInt(Math.Round(X / f.ColWmm)) + 1
        Col2 = CInt(Math.Round((X + W) / f.ColWmm))
        Row1 = CInt(Math.Round(Y / f.RowHmm)) + 1
        Row2 = CInt(Math.Round((Y + H) / f.RowHmm))
        If Col1 < 1 Then Col1 = 1
        If Col1 > f.NCol Then Col1 = f.NCol
        If Col2 > f.NCol Then Col2 = f.NCol
        ' A range narrower than about one cell would end before it starts, for example W 0.5 with
        ' X 10 gives Col2 5 against Col1 6; it collapses to the single cell Col1.
        If Col2 < Col1 Then Col2 = Col1
        If Row1 < 1 Then Row1 = 1
        If Row1 > f.NRow Then Row1 = f.NRow
        If Row2 > f.NRow Then Row2 = f.NRow
        If Row2 < Row1 Then Row2 = Row1
        ' The offset is added after clamping, so the clamps work in page-local rows 1 to NRow.
        Row1 += f.RowBase
        Row2 += f.RowBase
    End Sub

    ''' <summary>範囲の番地（"B3:D7"）。</summary>
    Friend Function RangeName(ByVal f As ReportFrame, ByVal X As Single, ByVal Y As Single, ByVal W As Single, ByVal H As Single) As String
        Dim r1, c1, r2, c2 As Integer
        GetCellRange(f, X, Y, W, H, r1, c1, r2, c2)
        Return CellName(r1, c1) & ":" & CellName(r2, c2)
    End Function

    ''' <summary>フォント名の番号（mFontName.FontNameArray）のフォント名。</summary>
    Friend Function FontNameOf(ByVal FontNameIndex As Integer) As String
        ' Fills the font list on first use.
        If mFontName.FontNameArray Is Nothing Then mFontName.SetFontNameArray()
        Dim Index As Integer = FontNameIndex
        ' A negative index selects the first font name.
        If Index < 0 Then Index = 0
        Return mFontName.GetFontNameArray(Index)
    End Function

    ''' <summary>アルバムの色番号（GetAlbumRGBColor）の色。</summary>
    Friend Function AlbumColorOf(ByVal ColorIndex As Integer) As Color
        Try
            ' Any failure to convert the index gives black instead of stopping the page.
            Return cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(ColorIndex))
        Catch
            Return Color.Black
        End Try
    End Function

    Friend Function ToReportHAlign(ByVal AlignH As mObjectCommon.nAlignH) As Global.XlsxReport.XLSX_HALIGN
        Select Case AlignH
            Case mObjectCommon.nAlignH.mm_hRight : Return Global.XlsxReport.XLSX_HALIGN.XLSX_HALIGN_RIGHT
            Case mObjectCommon.nAlignH.mm_Center : Return Global.XlsxReport.XLSX_HALIGN.XLSX_HALIGN_CENTER
            ' Every value other than right or centre, left included, maps to left.
            Case Else : Return Global.XlsxReport.XLSX_HALIGN.XLSX_HALIGN_LEFT
        End Select
    End Function

    Friend Function ToReportVAlign(ByVal AlignV As mObjectCommon.nAlignV) As Global.XlsxReport.XLSX_VALIGN
        Select Case AlignV
            Case mObjectCommon.nAlignV.mm_vDown : Return Global.XlsxReport.XLSX_VALIGN.XLSX_VALIGN_BOTTOM
            Case mObjectCommon.nAlignV.mm_vCenter : Return Global.XlsxReport.XLSX_VALIGN.XLSX_VALIGN_CENTER
            ' Every value other than bottom or centre maps to top.
            Case Else : Return Global.XlsxReport.XLSX_VALIGN.XLSX_VALIGN_TOP
        End Select
    End Function

    ''' <summary>
    ''' 位置と大きさ（mm）の範囲のセルを結合して文字を書く。書式は左上のセルに付ける。
    ''' </summary>
    Friend Sub PutText(ByVal f As ReportFrame, ByVal X As Single, ByVal Y As Single, ByVal W As Single, ByVal H As Single, _
                       ByVal strText As String, ByVal FontName As String, ByVal FontSize As Single, ByVal FontBold As Boolean, _
                       ByVal FontULine As Boolean, ByVal FontColor As Color, _
                       ByVal AlignH As Global.XlsxReport.XLSX_HALIGN, ByVal AlignV As Global.XlsxReport.XLSX_VALIGN, ByVal FlagWrap As Boolean)
        Dim r1, c1, r2, c2 As Integer
        ' A rectangle with no width or height writes nothing, not even the merge.
        If W <= 0 Or H <= 0 Then Exit Sub
        GetCellRange(f, X, Y, W, H, r1, c1, r2, c2)
        ' Merges only when the range spans more than one cell.
        If r2 > r1 Or c2 > c1 Then
            f.Report.Cell(CellName(r1, c1) & ":" & CellName(r2, c2)).Attr.Joint = True
        End If
        ' Nothing is written as an empty string, so the target cell is cleared.
        If strText Is Nothing Then strText = String.Empty
        ' 画面の文字欄の改行（vbCr のみのものを含む）はセルの改行にする
        strText = strText.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)
        ' Value and format go only on the top-left cell, the one a merged range displays.
        With f.Report.Cell(CellName(r1, c1))
            .Value = strText
            With .Attr
                .FontName = FontName
                ' A size of 0 or less leaves the cell's current font size as it is.
                If FontSize > 0 Then .FontSize = FontSize
                .FontBold = FontBold
                .FontUnderline = FontULine
                .FontColor = FontColor
                .HorizontalAlignment = AlignH
                .VerticalAlignment = AlignV
                .WrapText = FlagWrap
            End With
        End With
    End Sub

    ''' <summary>
    ''' 枠線：Style1 が 1（外枠あり）なら範囲の外枠、2（下線）なら下の辺。Style2 は線の種類
    ''' （0 実線（細）、1 実線（太）、2 点線（細）、3 破線（細））、StyleColor は色番号。0（枠なし）は何もしない。
    ''' </summary>
    Friend Sub PutBox(ByVal f As ReportFrame, ByVal X As Single, ByVal Y As Single, ByVal W As Single, ByVal H As Single, _
                      ByVal Style1 As Integer, ByVal Style2 As Integer, ByVal StyleColor As Integer)
        Dim LineStyle As Integer
        Dim Weight As Single
        Dim Where As Global.XlsxReport.XLSX_BOX
        ' Values above 2 also return without drawing.
        If Style1 <> 1 And Style1 <> 2 Then Exit Sub
        If W <= 0 Or H <= 0 Then Exit Sub
        ' 0 and any value outside 1 to 3 draw a thin solid line.
        Select Case Style2
            Case 1
                LineStyle = Global.XlsxReport.XLSX_LINESTYLE.XLSX_LS_SOLID : Weight = 1.5F
            Case 2
                LineStyle = Global.XlsxReport.XLSX_LINESTYLE.XLSX_LS_DOT : Weight = 0.5F
            Case 3
                LineStyle = Global.XlsxReport.XLSX_LINESTYLE.XLSX_LS_DASH : Weight = 0.5F
            Case Else
                LineStyle = Global.XlsxReport.XLSX_LINESTYLE.XLSX_LS_SOLID : Weight = 0.5F
        End Select
        If Style1 = 2 Then
            Where = Global.XlsxReport.XLSX_BOX.XLSX_BOX_BOTTOM
        Else
            Where = Global.XlsxReport.XLSX_BOX.XLSX_BOX_BOX
        End If
        ' The colour goes through AlbumColorOf, so a bad colour index draws black.
        f.Report.Cell(RangeName(f, X, Y, W, H)).Attr.Box(Where, LineStyle, Weight, AlbumColorOf(StyleColor))
    End Sub

    ''' <summary>実線の枠（細線または太線）。</summary>
    Friend Sub PutLineBox(ByVal f As ReportFrame, ByVal X As Single, ByVal Y As Single, ByVal W As Single, ByVal H As Single, _
                          ByVal FlagBold As Boolean, ByVal Where As Global.XlsxReport.XLSX_BOX)
        If W <= 0 Or H <= 0 Then Exit Sub
        ' Lines drawn here are always solid black: 1.5 pt when bold, otherwise 0.5 pt.
        f.Report.Cell(RangeName(f, X, Y, W, H)).Attr.Box(Where, Global.XlsxReport.XLSX_LINESTYLE.XLSX_LS_SOLID, If(FlagBold, 1.5F, 0.5F), Color.Black)
    End Sub

    ''' <summary>画像ファイルを位置と大きさ（mm）に貼る。</summary>
    Friend Sub PutPicture(ByVal f As ReportFrame, ByVal strFilePath As String, ByVal X As Single, ByVal Y As Single, ByVal W As Single, ByVal H As Single)
        If strFilePath Is Nothing OrElse strFilePath = String.Empty Then Exit Sub
        If Not System.IO.File.Exists(strFilePath) Then Exit Sub
        If W <= 0 Or H <= 0 Then Exit Sub
        ' Horizontal position and width are scaled by WidthRate to stay aligned with the widened
        ' columns: X 20 mm is about 56.7 pt, or 59.5 pt at rate 1.05. Vertical values are not
        ' scaled, and TopPt moves the picture onto this page's rows.
        f.Report.Page.AddPicture(strFilePath, MmToPt(X) * f.WidthRate, f.TopPt + MmToPt(Y), MmToPt(W) * f.WidthRate, MmToPt(H))
    End Sub
#End Region

#Region "表紙"
    ''' <summary>
    ''' 表紙を、始めてあるレポートのページ（Page.Begin の後）に書く。用紙はアルバムの用紙（m_FlagPaperSize）を
    ''' 表紙の向き（FlagCoverPrintOrientation）にしたもの。余白の位置に外枠、上の方に表題、その下に項目と内容の行
    ''' （表紙の設定画面 frmCover で選んだもの）。OutPut は出力の種類（プレビュー・印刷・Excel 保存）。
    ''' </summary>
    Public Sub PrintCoverDraw(ByVal OutPut As cPrinterSetting.vbReportOutPut)
        Dim PaperW As Single, PaperH As Single
        Dim TY As Integer = cPublicVar.FlagCoverPrintOrientation
        Dim f As ReportFrame
        Dim mL, mR, mU, mD As Single
        Dim Sel As Integer
        Dim i As Integer

        ' Any nonzero orientation setting counts as 1 (landscape), so it can index the margin
        ' table below.
        If TY <> 0 Then TY = 1
        cAlbum1.GetAlbumPaperSizeEx(cPublicVar.m_FlagPaperSize, TY, PaperW, PaperH, False)
        ' When the album paper has no size, the user-defined width and height are used, swapped
        ' for landscape.
        If PaperW <= 0 Or PaperH <= 0 Then
            PaperW = cPublicVar.mUserYoko : PaperH = cPublicVar.mUserTate
            If TY = 1 Then
                PaperW = cPublicVar.mUserTate : PaperH = cPublicVar.mUserYoko
            End If
        End If
        ' A layout correction of 0 %, so only the global Excel correction applies to the cover.
        f = BeginFrame(PaperW, PaperH, m_CoverRowOffset, m_CoverTopPoint, 0)

        ' The margin table has two entries per paper size, one for each orientation: paper size 2
        ' in landscape reads entry 5. Out of range, it falls back to the first paper size's
        ' entries.
        Sel = cPublicVar.m_FlagPaperSize * 2 + TY
        If Sel < 0 Or Sel > 9 Then Sel = TY
        mL = cPublicVar.Lmargin(Sel) : mR = cPublicVar.Rmargin(Sel)
        mU = cPublicVar.Umargin(Sel) : mD = cPublicVar.Dmargin(Sel)
        Dim AreaW As Single = f.PaperWmm - mL - mR
        Dim AreaH As Single = f.PaperHmm - mU - mD

        ' 外枠（0：外枠あり、1：外枠なし）
        If cPublicVar.CoverOuterLineIndex = 0 Then
            PutLineBox(f, mL, mU, AreaW, AreaH, cPublicVar.CoverOuterLineBoldIndex = 1, Global.XlsxReport.XLSX_BOX.XLSX_BOX_BOX)
        End If

        ' 表題
        Dim strTitle As String = String.Empty
        ' A missing list or out-of-range index leaves the title empty, but its cells are still
        ' merged and written.
        If cPublicVar.CoverTitleCandidates IsNot Nothing AndAlso cPublicVar.CoverTitleIndex >= 0 AndAlso _
           cPublicVar.CoverTitleIndex <= UBound(cPublicVar.CoverTitleCandidates) Then
            strTitle = cPublicVar.CoverTitleCandidates(cPublicVar.CoverTitleIndex)
        End If
        Dim TitleSize As Single = cDrawPicture.retFontSize(cPublicVar.CoverTitleFontSizeIndex)
        ' The title band is twice the font height converted to millimetres: 20 pt gives about 14.1
        ' mm, centred at a quarter of the print area's height.
        Dim TitleH As Single = TitleSize * 2.0F * 25.4F / 72.0F
        PutText(f, mL, mU + AreaH * 0.25F - TitleH / 2, AreaW, TitleH, strTitle, FontNameOf(cPublicVar.CoverTitleFontNameIndex), _
                TitleSize, cPublicVar.CoverTitleFontBoldIndex = 1, cPublicVar.CoverTitleUnderLineIndex = 0, Color.Black, _
                Global.XlsxReport.XLSX_HALIGN.XLSX_HALIGN_CENTER, Global.XlsxReport.XLSX_VALIGN.XLSX_VALIGN_CENTER, False)

        ' 項目と内容（項目の幅は 1～5 cm、内容の幅は 5～12 cm、まとめて左右の中央）
        Dim ItemSize As Single = cDrawPicture.retFontSize(cPublicVar.CoverItemFontSizeIndex)
        Dim ContentsSize As Single = cDrawPicture.retFontSize(cPublicVar.CoverContentsFontSizeIndex)
        Dim RowH As Single = Math.Max(ItemSize, ContentsSize) * 2.0F * 25.4F / 72.0F
        Dim ItemW As Single = (cPublicVar.CoverItemWidthIndex + 1) * 10.0F
        Dim ContentsW As Single = (cPublicVar.CoverContentsWidthIndex + 5) * 10.0F
        Dim Gap As Single = 5.0F
        ' If item, gap and contents are wider than the print area, all three shrink by the same
        ' factor: 50 + 5 + 120 = 175 mm in a 100 mm area gives k of about 0.571.
        If ItemW + Gap + ContentsW > AreaW Then
            Dim k As Single = AreaW / (ItemW + Gap + ContentsW)
            ItemW *= k : ContentsW *= k : Gap *= k
        End If
        ' Centres the item and content pair within the print area.
        Dim X0 As Single = mL + (AreaW - ItemW - Gap - ContentsW) / 2
        Dim Y As Single = mU + AreaH * 0.45F
        Dim ItemAlign As Global.XlsxReport.XLSX_HALIGN
        Select Case cPublicVar.CoverItemAlignIndex
            Case 1 : ItemAlign = Global.XlsxReport.XLSX_HALIGN.XLSX_HALIGN_CENTER
            Case 2 : ItemAlign = Global.XlsxReport.XLSX_HALIGN.XLSX_HALIGN_RIGHT
            Case 3 : ItemAlign = Global.XlsxReport.XLSX_HALIGN.XLSX_HALIGN_DISTRIBUTED
            Case Else : ItemAlign = Global.XlsxReport.XLSX_HALIGN.XLSX_HALIGN_LEFT
        End Select
        Dim ContentsAlign As Global.XlsxReport.XLSX_HALIGN
        Select Case cPublicVar.CoverContentsAlignIndex
            Case 1 : ContentsAlign = Global.XlsxReport.XLSX_HALIGN.XLSX_HALIGN_CENTER
            Case 2 : ContentsAlign = Global.XlsxReport.XLSX_HALIGN.XLSX_HALIGN_RIGHT
            Case Else : ContentsAlign = Global.XlsxReport.XLSX_HALIGN.XLSX_HALIGN_LEFT
        End Select

        ' Rows switched off take no vertical space. Writing stops at the first row that would pass
        ' the bottom margin, so later rows are dropped.
        For i = 0 To UBound(cPublicVar.FlagCoverShowCheck)
            If cPublicVar.FlagCoverShowCheck(i) = False Then Continue For
            If Y + RowH > mU + AreaH Then Exit For
            Dim strItem As String = String.Empty
            If cPublicVar.CoverItemCandidates IsNot Nothing AndAlso cPublicVar.CoverItemIndex(i) >= 0 AndAlso _
               cPublicVar.CoverItemIndex(i) <= UBound(cPublicVar.CoverItemCandidates) Then
                strItem = cPublicVar.CoverItemCandidates(cPublicVar.CoverItemIndex(i))
            End If
            ' The item is written without a font underline; when underlining is on (index 0), a
            ' thin bottom border below is drawn instead.
            PutText(f, X0, Y, ItemW, RowH, strItem, FontNameOf(cPublicVar.CoverItemFontNameIndex), ItemSize, _
                    cPublicVar.CoverItemFontBoldIndex = 1, False, Color.Black, ItemAlign, Global.XlsxReport.XLSX_VALIGN.XLSX_VALIGN_BOTTOM, False)
            If cPublicVar.CoverItemUnderLineIndex = 0 Then
                PutLineBox(f, X0, Y, ItemW, RowH, False, Global.XlsxReport.XLSX_BOX.XLSX_BOX_BOTTOM)
            End If
            PutText(f, X0 + ItemW + Gap, Y, ContentsW, RowH, cPublicVar.CoverContents(i), FontNameOf(cPublicVar.CoverContentsFontNameIndex), _
                    ContentsSize, cPublicVar.CoverContentsFontBoldIndex = 1, False, Color.Black, ContentsAlign, _
                    Global.XlsxReport.XLSX_VALIGN.XLSX_VALIGN_BOTTOM, False)
            If cPublicVar.CoverContentsUnderLineIndex = 0 Then
                PutLineBox(f, X0 + ItemW + Gap, Y, ContentsW, RowH, False, Global.XlsxReport.XLSX_BOX.XLSX_BOX_BOTTOM)
            End If
            ' Consecutive rows are one and a half row heights apart.
            Y += RowH * 1.5F
        Next i
    End Sub
#End Region

#Region "グループ名のページ"
    ''' <summary>
    ''' グループ（タブ番号 Index、そのデータを読み込んである）の名前のページ（鑑）を、始めてあるレポートのページに書く。
    ''' 用紙はグループの用紙を書式（m_GroupTitleFormatSetting）の向きにしたもの。余白の位置に外枠、グループ名は
    ''' 印刷範囲の 1/3（上）または中央の高さに、書式の寄せで書く。RowOffset・TopPoint はシートでこのページより上の
    ''' 行数と高さ（ポイント）、GroupNo は m_FlagGroupTitleShowNum のときに名前の前に付ける番号（0 は付けない）、
    ''' SheetNum はページごとのシートに書くときのシートの番号（0 はまとめたシート）。
    ''' </summary>
    Public Sub PrintGroupTitleDraw(ByVal Index As Integer, ByVal OutPut As cPrinterSetting.vbReportOutPut, _
                                   ByVal RowOffset As Integer, ByVal TopPoint As Single, ByVal GroupNo As Integer, ByVal SheetNum As Integer)
        Dim PaperW As Single, PaperH As Single
        Dim f As ReportFrame
        Dim mL, mR, mU, mD As Single
        Dim Sel As Integer
        Dim TY As Integer

        With cPublicVar.m_GroupTitleFormatSetting
            TY = .FlagGroupTilePrintOrientation
            ' Any nonzero setting counts as landscape, as on the cover.
            If TY <> 0 Then TY = 1
            cAlbum1.GetAlbumPaperSizeEx(cPublicVar.m_FlagPaperSize, TY, PaperW, PaperH, False)
            If PaperW <= 0 Or PaperH <= 0 Then
                PaperW = cPublicVar.mUserYoko : PaperH = cPublicVar.mUserTate
                If TY = 1 Then
                    PaperW = cPublicVar.mUserTate : PaperH = cPublicVar.mUserYoko
                End If
            End If
            ' The caller's row offset and top in points place this page below whatever is already
            ' on the sheet.
            f = BeginFrame(PaperW, PaperH, RowOffset, TopPoint, 0)

            Sel = cPublicVar.m_FlagPaperSize * 2 + TY
            If Sel < 0 Or Sel > 9 Then Sel = TY
            mL = cPublicVar.Lmargin(Sel) : mR = cPublicVar.Rmargin(Sel)
            mU = cPublicVar.Umargin(Sel) : mD = cPublicVar.Dmargin(Sel)
            Dim AreaW As Single = f.PaperWmm - mL - mR
            Dim AreaH As Single = f.PaperHmm - mU - mD

            '外枠（0：外枠あり）
            If .GroupTitleOuterLineIndex = 0 Then
                ' Any nonzero bold setting draws the thick line. The cover draws it only for index
                ' 1.
                PutLineBox(f, mL, mU, AreaW, AreaH, .GroupTitleOuterLineBoldIndex <> 0, Global.XlsxReport.XLSX_BOX.XLSX_BOX_BOX)
            End If

            Dim strText As String = cAlbumMultiShow.GetAlbumGroupName(Index)
            If cPublicVar.m_FlagGroupTitleShowNum AndAlso GroupNo > 0 Then
                ' With numbering on, group 3 named "A" becomes "3．A". A GroupNo of 0 or less
                ' leaves the name alone.
                strText = GroupNo.ToString() & "．" & strText
            End If

            Dim FontSize As Single = cDrawPicture.retFontSize(.GroupTitleFontSizeIndex)
            ' The text band is one and a half times the font height in millimetres. The band is
            ' centred on Y: a third of the way down the print area for index 0, otherwise halfway.
            Dim TextH As Single = FontSize * 1.5F * 25.4F / 72.0F
            Dim Y As Single
            If .GroupTitleAlignVIndex = 0 Then
                '上
                Y = mU + AreaH / 3
            Else
                '中央
                Y = mU + AreaH / 2
            End If
            PutText(f, mL, Y - TextH / 2, AreaW, TextH, strText, FontNameOf(.GroupTitleFontNameIndex), FontSize, _
                    .GroupTitleFontBoldIndex = 1, .GroupTitleUnderLineIndex = 0, Color.Black, ToReportHAlign(.GroupTitleAlignHIndex), _
                    Global.XlsxReport.XLSX_VALIGN.XLSX_VALIGN_CENTER, False)
        End With

        ' Column information is recorded only for per-page sheets, using this page's column count.
        If SheetNum > 0 Then
            cExcelCellWidthAdjust.SetExcelSaveColInfo(SheetNum, 0, 0, 0, f.NCol)
        End If
    End Sub
#End Region

End Module
End Namespace

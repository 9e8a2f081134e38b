' Keeps the print settings shared across the program as module-level state and answers printer
' questions through System.Drawing.Printing. Per-printer quality lives in two sets of parallel
' arrays, one for PDF printers and one for paper printers, each with an A4 and an A3 column.
' GetPrintQuality searches the PDF set, then the paper set, picking the column through IsA3Paper,
' and otherwise falls back to the passed PrintSetInfo. SetPrintQualityToArray writes into the same
' arrays and appends printers it does not find. The preview form is created on first read and
' recreated after disposal, and printer queries catch exceptions and answer False, an empty string
' or 0.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' 印刷の設定（印刷方法、ページ範囲、プリンタ、印刷品質）と印刷プレビュー画面。
    ''' </summary>
    Module cPrinterSetting

        ''' <summary>印刷方法</summary>
        Public Enum PrintType As Integer
            SinglePrint = 0         '1ページずつ
            DoublePrint = 1         '見開き
            PageFolderPrint = 2     '袋とじ
        End Enum

        ''' <summary>印刷するページ</summary>
        Public Enum PageSelect As Integer
            MM_AllPage = 0          'すべてのページ
            MM_ShownPage = 1        '表示中のページ
            MM_IndicatedPage = 2    '指定したページ
        End Enum

        ''' <summary>レポートの出力先</summary>
        Public Enum vbReportOutPut As Integer
            MM_Preview = 0
            MM_Print = 1
            MM_ExcelSave = 2
            mm_袋とじ_Print = 3      '袋とじの印刷（2 ページを 1 枚に）
        End Enum

        ''' <summary>印刷を始めた画面</summary>
        Public Enum PrintFrom As Integer
            MM_PrintFromAlbum = 0
            MM_PrintFromThumbnail = 1
        End Enum

        ''' <summary>
        ''' プリンタに渡す印刷の条件（部数、部単位、カラー、両面、品質）
        ''' </summary>
        Public Class PrintSetInfo
            ''' <summary>
            ''' Field initializers give each new PrintSetInfo one collated copy and fixed starting
            ''' codes for color, duplex and quality.
            ''' </summary>
            Public emCopies As Integer = 1
            Public emFlagCollate As Boolean = True
            Public emColorMode As Integer = 2
            Public emDuplex As Integer = 1
            ''' <summary>
            ''' -4 equals CInt(PrinterResolutionKind.High), which is on the same negative scale that
            ''' GetDefaultPrintQuality returns for non-custom resolutions.
            ''' </summary>
            Public emPrinterQuality As Integer = -4
        End Class

        ''' <summary>
        ''' A single module-level instance. GetPrintQuality and SetPrintQualityToArray do not read
        ''' it directly; they use whatever PrintSetInfo is passed to them.
        ''' </summary>
        Public cPrintSet As New PrintSetInfo

        Public m_PrintLayoutType As PrintType = PrintType.SinglePrint
        Public m_PrintPageSelect As PageSelect = PageSelect.MM_AllPage
        Public m_strPageRange As String = String.Empty
        Public m_FlagPrintFolderSelect As Boolean
        Public m_FlagPageFolder As Boolean
        Public m_FlagPageRoll As Boolean
        Public m_FlagShowCover As Boolean
        Public m_FlagShowGroupTitle As Boolean
        Public m_FlagCoverPreview As Boolean
        Public m_FlagfrmPreviewNoActivate As Boolean
        Public m_FlagAdobeNoticeShow As Boolean = True
        Public m_FileSizeValue As Integer = 85
        Public PrintFromWhere As PrintFrom = PrintFrom.MM_PrintFromAlbum

        Public PrinterDeviceName As String = String.Empty      '印刷に使うプリンタ
        Public m_PaperPrinterName As String = String.Empty     'PDFでない（紙に印刷する）プリンタ

        'プリンタごとの印刷方法の設定（PrinterStatus.ini）
        Public PrtDeviceName() As String
        Public PrtStatusMethods() As Boolean
        Public PrtStatusManual() As Boolean

        'PDFプリンタ（PDFPrinter.ini）
        Public PDFPrinterintKen As Integer
        ''' <summary>
        ''' Parallel arrays: index n holds one PDF printer name with its A4 and A3 quality.
        ''' SetPrintQualityToArray appends a new printer at index PDFPrinterintKen and then sets
        ''' that count to n + 1, so the count must equal the number of filled slots before an
        ''' append.
        ''' </summary>
        Public PDFPrinterNameArray() As String
        Public PDFPrintQualityForA4() As Integer
        Public PDFPrintQualityForA3() As Integer

        '紙のプリンタ（Printer.ini）
        Public PaperPrinterIntKen As Integer
        ''' <summary>
        ''' Same parallel layout as the PDF arrays; SetPrintQualityToArray appends new entries here
        ''' at index PaperPrinterIntKen.
        ''' </summary>
        Public PaperPrinterNameArray() As String
        Public PaperPrintQualityForA4() As Integer
        Public PaperPrintQualityForA3() As Integer

        Public RTFAdobePDFForA4 As Integer
        Public RTFAdobePDFForA3 As Integer

        ''' <summary>
        ''' Backing field for PrintPreviewForm; it is Nothing until the property is first read or
        ''' assigned.
        ''' </summary>
        Private emPrintPreviewForm As frmPreview

        ''' <summary>
        ''' レポート（印刷とエクセル保存）の部品を持つ印刷プレビュー画面。初めて使うときに作る。
        ''' </summary>
        Public Property PrintPreviewForm As frmPreview
            Get
                ' A disposed form cannot be shown again, so on the next read a closed preview is
                ' replaced by a fresh frmPreview instead of being returned.
                If emPrintPreviewForm Is Nothing OrElse emPrintPreviewForm.IsDisposed Then
                    emPrintPreviewForm = New frmPreview
                End If
                Return emPrintPreviewForm
            End Get
            Set(ByVal value As frmPreview)
                emPrintPreviewForm = value
            End Set
        End Property

        Public Function IsPrinterExists(ByVal strPrinterName As String) As Boolean
            ' Nothing or empty is rejected before any enumeration. Names are compared with =, so
            ' case and spacing must match exactly. An exception while enumerating also yields
            ' False.
            If strPrinterName Is Nothing OrElse strPrinterName = String.Empty Then Return False
            Try
                For Each strName As String In PrinterSettings.InstalledPrinters
                    If strName = strPrinterName Then Return True
                Next
            Catch
            End Try
            Return False
        End Function

        ''' <summary>
        ''' 既定のプリンタ名。プリンタがなければ空文字列。
        ''' </summary>
        Public Function GetDefaultPrinter() As String
            Try
                Dim ps As New PrinterSettings
                ' IsValid is False when no printer can serve as the default, which gives the empty
                ' string; any exception gives the same result.
                If ps.IsValid Then Return ps.PrinterName
            Catch
            End Try
            Return String.Empty
        End Function

        ''' <summary>
        ''' 既定のプリンタがネットワーク（IPP）プリンタなら True。そのときは印刷の間だけ
        ''' 既定のプリンタを使わず、呼び出し側が終了時に既定のプリンタへ戻す。
        ''' </summary>
        Public Function ReplaceDefaultPrinterNameIfDefaultPrinterIsIPPPrinter(ByVal strPrinterName As String) As Boolean
            If strPrinterName Is Nothing OrElse strPrinterName = String.Empty Then Return False
            Dim s As String = strPrinterName.ToLower()
            Return s.StartsWith("http://") OrElse s.StartsWith("https://") OrElse s.StartsWith("ipp://") OrElse s.Contains("(ipp)")
        End Function

        Public Function IsAdobePDFPrinter(ByVal strPrinterName As String) As Boolean
            If strPrinterName Is Nothing OrElse strPrinterName = String.Empty Then Return False
            ' Names saved in PDFPrinterNameArray are matched exactly first. Otherwise any name
            ' that contains PDF in any letter case counts, so "My pdf writer" returns True even
            ' when it is not listed.
            If PDFPrinterNameArray IsNot Nothing Then
                For i As Integer = 0 To UBound(PDFPrinterNameArray)
                    If PDFPrinterNameArray(i) = strPrinterName Then Return True
                Next
            End If
            Return strPrinterName.ToUpper().Contains("PDF")
        End Function

        ''' <summary>
        ''' プリンタドライバの既定の印刷品質（解像度のDPI）。解像度が種類（高・中・低・ドラフト）で
        ''' 決まっている場合はその負の値、プリンタがなければ 0。
        ''' </summary>
        Public Function GetDefaultPrintQuality(ByVal hWnd As Integer, ByVal strPrinterName As String) As Integer
            Try
                Dim ps As New PrinterSettings
                ps.PrinterName = strPrinterName
                ' An invalid or uninstalled name returns 0 before the resolution is read.
                If Not ps.IsValid Then Return 0
                Dim r As PrinterResolution = ps.DefaultPageSettings.PrinterResolution
                ' A custom resolution yields its horizontal DPI, e.g. 600. Any other kind yields
                ' its negative enum value, e.g. High gives -4 and Draft gives -1.
                If r.Kind = PrinterResolutionKind.Custom Then Return r.X
                Return CInt(r.Kind)
            Catch
                Return 0
            End Try
        End Function

        Private Function IsA3Paper() As Boolean
            Try
                ' Only the value 1 selects the A3 column; every other value, including the default
                ' 0, selects A4. An exception also gives A4.
                Return cPublicVar.m_FlagPaperSize = 1
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        ''' 保存してあるそのプリンタの印刷品質（用紙が A3 なら A3 用）。なければ cPrintSet の品質。
        ''' </summary>
        Public Function GetPrintQuality(ByVal hWnd As Integer, ByVal strPrinterName As String, ByVal PrintSet As PrintSetInfo) As Integer
            ' The PDF table is searched before the paper table, so a name present in both tables
            ' uses its PDF quality.
            Dim n As Integer = IndexOfName(PDFPrinterNameArray, strPrinterName)
            If n >= 0 Then
                If IsA3Paper() Then Return PDFPrintQualityForA3(n)
                Return PDFPrintQualityForA4(n)
            End If
            n = IndexOfName(PaperPrinterNameArray, strPrinterName)
            If n >= 0 Then
                If IsA3Paper() Then Return PaperPrintQualityForA3(n)
                Return PaperPrintQualityForA4(n)
            End If
            ' For an unlisted printer the result is the passed settings' quality, or 0 when no
            ' settings object is given.
            If PrintSet IsNot Nothing Then Return PrintSet.emPrinterQuality
            Return 0
        End Function

        ''' <summary>
        ''' cPrintSet の印刷品質を、そのプリンタの（PDFプリンタか紙のプリンタかの）一覧に保存する。
        ''' 一覧になければ加える。
        ''' </summary>
        Public Sub SetPrintQualityToArray(ByVal strPrinterName As String, ByVal PrintSet As PrintSetInfo)
            If strPrinterName Is Nothing OrElse strPrinterName = String.Empty OrElse PrintSet Is Nothing Then Exit Sub
            ' IsAdobePDFPrinter decides which table receives the entry, so an unlisted name
            ' containing PDF is added to the PDF table.
            If IsAdobePDFPrinter(strPrinterName) Then
                Dim n As Integer = IndexOfName(PDFPrinterNameArray, strPrinterName)
                If n < 0 Then
                    ' For a new printer, all three arrays grow to index n with earlier entries
                    ' kept. Both A4 and A3 are seeded with the current quality, so the other paper
                    ' size has a value before it is ever set on its own.
                    n = PDFPrinterintKen
                    ReDim Preserve PDFPrinterNameArray(n)
                    ReDim Preserve PDFPrintQualityForA4(n)
                    ReDim Preserve PDFPrintQualityForA3(n)
                    PDFPrinterNameArray(n) = strPrinterName
                    PDFPrintQualityForA4(n) = PrintSet.emPrinterQuality
                    PDFPrintQualityForA3(n) = PrintSet.emPrinterQuality
                    PDFPrinterintKen = n + 1
                End If
                ' Whether the entry is new or existing, only the column for the current paper size
                ' is then written. For example, with m_FlagPaperSize = 1 and quality 300, only
                ' PDFPrintQualityForA3(n) becomes 300.
                If IsA3Paper() Then PDFPrintQualityForA3(n) = PrintSet.emPrinterQuality Else PDFPrintQualityForA4(n) = PrintSet.emPrinterQuality
            Else
                Dim n As Integer = IndexOfName(PaperPrinterNameArray, strPrinterName)
                If n < 0 Then
                    ' Same append-and-seed steps as the PDF branch, using the paper printer arrays
                    ' and PaperPrinterIntKen.
                    n = PaperPrinterIntKen
                    ReDim Preserve PaperPrinterNameArray(n)
                    ReDim Preserve PaperPrintQualityForA4(n)
                    ReDim Preserve PaperPrintQualityForA3(n)
                    PaperPrinterNameArray(n) = strPrinterName
                    PaperPrintQualityForA4(n) = PrintSet.emPrinterQuality
                    PaperPrintQualityForA3(n) = PrintSet.emPrinterQuality
                    PaperPrinterIntKen = n + 1
                End If
                If IsA3Paper() Then PaperPrintQualityForA3(n) = PrintSet.emPrinterQuality Else PaperPrintQualityForA4(n) = PrintSet.emPrinterQuality
            End If
        End Sub

        ''' <summary>
        ''' 紙に印刷するプリンタ（PDFプリンタでないもの）の名前を m_PaperPrinterName に設定する。
        ''' 一覧にある既存のプリンタを優先し、なければ最初のPDFでないプリンタ。
        ''' </summary>
        Public Sub SetPaperPrinterName(ByVal hWnd As Integer)
            ' Cleared first, so the name stays empty when neither search finds a printer.
            m_PaperPrinterName = String.Empty
            If PaperPrinterNameArray IsNot Nothing Then
                For i As Integer = 0 To UBound(PaperPrinterNameArray)
                    ' Saved paper printers win in array order, but only if they are still
                    ' installed.
                    If IsPrinterExists(PaperPrinterNameArray(i)) Then
                        m_PaperPrinterName = PaperPrinterNameArray(i)
                        Exit Sub
                    End If
                Next
            End If
            Try
                For Each strName As String In PrinterSettings.InstalledPrinters
                    ' Fallback: the first installed printer, in InstalledPrinters order, that
                    ' IsAdobePDFPrinter rejects. Enumeration errors leave the name empty.
                    If Not IsAdobePDFPrinter(strName) Then
                        m_PaperPrinterName = strName
                        Exit Sub
                    End If
                Next
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Exact, case-sensitive search that returns the first matching index, or -1 for a Nothing
        ''' array or no match. GetPrintQuality and SetPrintQualityToArray rely on -1 to mean the
        ''' printer is not listed.
        ''' </summary>
        Private Function IndexOfName(ByVal arr() As String, ByVal strName As String) As Integer
            If arr Is Nothing Then Return -1
            For i As Integer = 0 To UBound(arr)
                If arr(i) = strName Then Return i
            Next
            Return -1
        End Function

    End Module
End Namespace

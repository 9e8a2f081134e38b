Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' How strongly the transparency of half-transparent objects is kept on output, in percent of the
''' screen value (100 = as on screen): one value each for the paper printer, the PDF printer and
''' the Excel output (read from and written to the option file), and m_AlphaBlendAdjust, the value
''' of the output being made now.
''' </summary>
Module cVB_ReportObject
    Public m_AlphaBlendAdjust As Single = 100.0F
    Public m_PaperPrinterAlphaBlendAdjust As Single = 110.0F
    Public m_PDFPrinterAlphaBlendAdjust As Single = 115.0F
    Public m_ExcelSaveAlphaBlendAdjust As Single = 100.0F
End Module
End Namespace

' Stand-in for VB-Report's ActiveX wrapper (AxInterop.XlsxReport.dll): the control type
' AxXlsxReport.AxXlsxReport that the program's PrintPreviewForm holds as XlsxReport1 and that
' cVirtualPrint.IsVirtualPrinter takes. It is the report control of XlsxReport.dll saving Excel 2007
' books (.xlsx); every member is the report control's (Start, Page, Cell, Out, Option, Printer, ErrorNo).
Option Strict Off
Option Explicit On

Namespace AxXlsxReport

    ''' <summary>The Excel 2007 (.xlsx) report control.</summary>
    Public Class AxXlsxReport
        Inherits Global.XlsxReport.ReportControl
    End Class

End Namespace

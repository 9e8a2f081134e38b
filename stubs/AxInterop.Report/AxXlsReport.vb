' Stand-in for VB-Report's Excel 97 ActiveX wrapper (AxInterop.Report.dll): the control type
' AxReport.AxXlsReport for the program's PrintPreviewForm.XlsReport1 (Thumbnail.ExcelSave.vb uses it when the
' Excel version is before 2007). It is the report control of XlsxReport.dll saving Excel 97-2003 books
' (.xls) through XlsReport.dll; every member is the report control's.
Option Strict Off
Option Explicit On

Namespace AxReport

    ''' <summary>The Excel 97 (.xls) report control.</summary>
    Public Class AxXlsReport
        Inherits Global.XlsxReport.ReportControl

        Protected Overrides ReadOnly Property FileFormat As Global.XlsxReport.ReportFileFormat
            Get
                Return Global.XlsxReport.ReportFileFormat.Xls
            End Get
        End Property

        Protected Overrides ReadOnly Property FileExtension As String
            Get
                Return ".xls"
            End Get
        End Property

        Protected Overrides Sub SaveBook(book As Global.XlsxReport.ReportBook, fileName As String)
            Global.XlsReport.XlsBookWriter.Save(book, fileName)
        End Sub
    End Class

End Namespace

' Stand-in for the type library of VB-Report's Excel 97 report control (Interop.Report.dll): the file
' format its Start.Create takes. The rest of the Excel 97 control's members are those of the report
' control in XlsxReport.dll (its enumerations are in Interop.XlsxReport.dll).
Option Strict Off
Option Explicit On

Namespace XlsReport

    ''' <summary>File format of the book that the Excel 97 control's Start.Create begins (.xls).</summary>
    Public Enum XLS_VERSION
        XLS_VERSION_EXCEL97 = 8
    End Enum

End Namespace

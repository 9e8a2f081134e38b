' Stand-in for the Excel interop assembly (Microsoft.Office.Interop.Excel.dll): the members of
' Excel.Application that cAlbum1.AddAtEnd.vb GetExcelPath uses (Path, Quit). Excel is started through COM
' there only to read its folder; there is no Excel on this machine, so creating the application fails
' as COM does when the class is not registered, and GetExcelPath then returns an empty string.
' The program names these types as Excel.Application / Excel.ApplicationClass, through the project
' import alias Excel = Microsoft.Office.Interop.Excel.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>The Excel application object.</summary>
    Public Interface Application
        ''' <summary>The folder Excel is installed in.</summary>
        ReadOnly Property Path As String
        ''' <summary>Ends Excel.</summary>
        Sub Quit()
    End Interface

    ''' <summary>The creatable Excel application class.</summary>
    Public Class ApplicationClass
        Implements Application

        ''' <summary>Excel is not installed here: fails as COM does for an unregistered class.</summary>
        Public Sub New()
            Throw New COMException("クラスが登録されていません (Excel.Application)。", &H80040154)
        End Sub

        Public ReadOnly Property Path As String Implements Application.Path
            Get
                Return String.Empty
            End Get
        End Property

        Public Sub Quit() Implements Application.Quit
        End Sub
    End Class

End Namespace

' Stand-in for the Office interop assembly (office.dll, namespace Microsoft.Office.Core): the line dash
' styles that cAlbum1.LineStyleAndLogo.vb GetExcelKeisenStyle2 returns (as Office.MsoLineDashStyle, through the
' project import alias Office = Microsoft.Office.Core). The values are those of the Office type library.
Option Strict Off
Option Explicit On

Namespace Microsoft.Office.Core

    Public Enum MsoLineDashStyle
        msoLineDashStyleMixed = -2
        msoLineSolid = 1
        msoLineSquareDot = 2
        msoLineRoundDot = 3
        msoLineDash = 4
        msoLineDashDot = 5
        msoLineDashDotDot = 6
        msoLineLongDash = 7
        msoLineLongDashDot = 8
    End Enum

End Namespace

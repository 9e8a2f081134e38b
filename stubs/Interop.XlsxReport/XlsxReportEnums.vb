' Stand-in for the type library of the VB-Report Excel report control (Interop.XlsxReport.dll): the
' enumerations that the program and the report control stand-in (XlsxReport.dll, AxInterop.XlsxReport.dll)
' use. Written from the callers: frmAlbumThumbnail.PaintScroll/TemplateDraw/MultiMoveDelete.vb
' (XLSX_ORIENTATION), frmCover.CoverPreview.vb and frmCover.GroupNameList.vb
' (XLSX_ZOOMMODE, XLSX_VERSION), Thumbnail.Print.vb (XLSX_PRINTQUALITY). Two spellings of some members
' (XLSX_ORI_LANDSCAPE / xlLandscape, XLSX_VERSION_EXCEL2007 / XLSX_2007) come from two versions of the
' library used by different pieces of the program; both stand for the same value.
' The cell alignment, border and line codes are what the report control stand-in takes for its
' cell attributes (ReportCellAttr).
Option Strict Off
Option Explicit On

Namespace XlsxReport

    ''' <summary>Paper orientation of a report page.</summary>
    Public Enum XLSX_ORIENTATION
        XLSX_ORI_PORTRAIT = 1
        XLSX_ORI_LANDSCAPE = 2
        xlPortrait = 1
        xlLandscape = 2
    End Enum

    ''' <summary>Zoom of the preview: the report's own zoom (100 %) or one whole page in the view.</summary>
    Public Enum XLSX_ZOOMMODE
        REPORT = 0
        XLSX_ZOOMMODE_ONE = 1
    End Enum

    ''' <summary>File format of the book that Start.Create begins: Excel 2007 and later (.xlsx).</summary>
    Public Enum XLSX_VERSION
        XLSX_VERSION_EXCEL2007 = 12
        XLSX_2007 = 12
    End Enum

    ''' <summary>Print quality: the printer's named qualities (negative, as in DEVMODE) or a resolution in dpi.</summary>
    Public Enum XLSX_PRINTQUALITY
        XLSX_PRINTQUALITY_HIGH = -4
        XLSX_PRINTQUALITY_MEDIUM = -3
        XLSX_PRINTQUALITY_LOW = -2
        XLSX_PRINTQUALITY_DRAFT = -1
    End Enum

    ''' <summary>Horizontal placement of a cell's text.</summary>
    Public Enum XLSX_HALIGN
        XLSX_HALIGN_GENERAL = 0
        XLSX_HALIGN_LEFT = 1
        XLSX_HALIGN_CENTER = 2
        XLSX_HALIGN_RIGHT = 3
        XLSX_HALIGN_JUSTIFY = 4
        XLSX_HALIGN_DISTRIBUTED = 5
    End Enum

    ''' <summary>Vertical placement of a cell's text.</summary>
    Public Enum XLSX_VALIGN
        XLSX_VALIGN_TOP = 0
        XLSX_VALIGN_CENTER = 1
        XLSX_VALIGN_BOTTOM = 2
        XLSX_VALIGN_JUSTIFY = 3
        XLSX_VALIGN_DISTRIBUTED = 4
    End Enum

    ''' <summary>Which edges of a cell range a border goes on.</summary>
    Public Enum XLSX_BOX
        ''' <summary>The outline of the range.</summary>
        XLSX_BOX_BOX = 0
        XLSX_BOX_TOP = 1
        XLSX_BOX_BOTTOM = 2
        XLSX_BOX_LEFT = 3
        XLSX_BOX_RIGHT = 4
        ''' <summary>Every edge of every cell of the range.</summary>
        XLSX_BOX_GRID = 5
        ''' <summary>The horizontal lines between the rows of the range.</summary>
        XLSX_BOX_INSIDE_H = 6
        ''' <summary>The vertical lines between the columns of the range.</summary>
        XLSX_BOX_INSIDE_V = 7
    End Enum

    ''' <summary>
    ''' Border line codes (cAlbum1.GetVBReportKeisenStyle2 gives 1, 4 and 6 with a weight: 0.5 is a thin
    ''' line, a weight of 1 or more a thick one).
    ''' </summary>
    Public Enum XLSX_LINESTYLE
        XLSX_LS_NONE = 0
        XLSX_LS_SOLID = 1
        XLSX_LS_DOT = 2
        XLSX_LS_DASHDOTDOT = 3
        XLSX_LS_DASH = 4
        XLSX_LS_DASHDOT = 5
        XLSX_LS_LONGDASH = 6
        XLSX_LS_DOUBLE = 7
    End Enum

End Namespace

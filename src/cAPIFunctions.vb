' Gathers Win32 constants, enums, marshaled structures and one callback delegate, and wraps native
' calls in module functions whose signatures match how callers hold handles and structures. Most
' wrappers pass their arguments straight to a member of Gdi32, User32, Kernel32, Advapi32 or
' Shell32Api and return its result. The wrappers that take a RECTEx, FILETIME, DEVMODE, BITMAPINFO
' or BitmapEx hand over individual fields rather than the structure. Handles are mostly Integer,
' and several IntPtr overloads narrow or rewrap them before forwarding. VBSHBrowseCallbackProc is
' the one routine with logic of its own: it preselects a folder when the browse dialog opens.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' Win32 API の宣言（関数・定数・構造体）。呼び出し側の使い方（Integer のハンドル、ByRef の構造体）に合わせて宣言する。
    ''' 各 Declare は 1 行で書き、Lib と Alias は書き出し名のとおり。
    ''' </summary>
    Public Module cAPIFunctions

#Region "定数"
        'ラスタオペレーション
        Public Const SRCCOPY As Integer = &HCC0020
        ''' <summary>
        ''' SRC_COPY has the same value as SRCCOPY, so the two names can be used interchangeably in
        ''' BitBlt and StretchBlt calls.
        ''' </summary>
        Public Const SRC_COPY As Integer = &HCC0020
        'ROP2
        Public Const R2_NOT As Integer = 6
        'ポリゴンの塗りつぶしモード
        Public Const ALTERNATE As Integer = 1
        'ビットマップ
        Public Const BI_RGB As Integer = 0
        Public Const DIB_RGB_COLORS As Integer = 0
        'ペン・ブラシ
        Public Const PS_SOLID As Integer = 0
        Public Const BS_NULL As Integer = 1
        '背景モード
        Public Const TRANSPARENT As Integer = 1
        'マッピングモード
        Public Const MM_TEXT As Integer = 1
        'StretchBlt モード
        Public Const COLORONCOLOR As Integer = 3
        ''' <summary>
        ''' HALFTONE and STRETCH_HALFTONE share the value 4 and select the same stretch mode. After
        ''' switching a DC to this mode, GDI expects the brush origin to be reset, which is what
        ''' SetBrushOrgEx below is for.
        ''' </summary>
        Public Const HALFTONE As Integer = 4
        Public Const STRETCH_HALFTONE As Integer = 4
        'ExtFloodFill
        Public Const FLOODFILLBORDER As Integer = 0
        'フォント
        Public Const FW_NORMAL As Integer = 400
        Public Const FW_BOLD As Integer = 700
        Public Const OUT_DEFAULT_PRECIS As Integer = 0
        Public Const CLIP_DEFAULT_PRECIS As Integer = 0
        'DrawText
        Public Const DT_CENTER As Integer = &H1
        ''' <summary>
        ''' The DT_ values are bit flags combined with Or. For example, DT_CENTER Or DT_WORDBREAK Or
        ''' DT_CALCRECT gives &amp;H411. With DT_CALCRECT, DrawText measures the text into the
        ''' rectangle and draws nothing.
        ''' </summary>
        Public Const DT_WORDBREAK As Integer = &H10
        Public Const DT_CALCRECT As Integer = &H400
        Public Const DT_EDITCONTROL As Integer = &H2000
        'DrawIconEx
        Public Const DI_NORMAL As Integer = &H3
        'GetSystemMetrics
        Public Const SM_CXICON As Integer = 11
        Public Const SM_CYICON As Integer = 12
        Public Const SM_CXSMICON As Integer = 49
        Public Const SM_CYSMICON As Integer = 50
        'MessageBeep / MessageBox
        Public Const MB_ICONEXCLAMATION As Integer = &H30
        'ウィンドウメッセージ
        Public Const WM_CLOSE As Integer = &H10
        Public Const HTCAPTION As Integer = 2
        'エディット・リッチエディット
        Public Const EM_SETSEL As Integer = &HB1
        Public Const EM_SETRECT As Integer = &HB3
        Public Const EM_GETLINECOUNT As Integer = &HBA
        Public Const EM_SETCHARFORMAT As Integer = &H444
        ''' <summary>
        ''' In a CharFormat, the CFM_ bits in dwMask choose which attributes are applied and the
        ''' CFE_ bits in dwEffects give their state. For example, dwMask = CFM_BOLD Or CFM_UNDERLINE
        ''' (&amp;H5) with dwEffects = CFE_BOLD (&amp;H1) turns bold on and underline off.
        ''' </summary>
        Public Const CFM_BOLD As Integer = &H1
        Public Const CFM_UNDERLINE As Integer = &H4
        ''' <summary>
        ''' crTextColor is applied only when this bit is in dwMask. Without it the colour field is
        ''' ignored.
        ''' </summary>
        Public Const CFM_COLOR As Integer = &H40000000
        Public Const CFE_BOLD As Integer = &H1
        Public Const CFE_UNDERLINE As Integer = &H4
        'SetWindowPos / ShowWindow
        Public Const HWND_TOP As Integer = 0
        ''' <summary>
        ''' Or-ing SWP_NOSIZE and SWP_NOMOVE gives 3, which keeps both the size and the position, so
        ''' SetWindowPos then changes only the z-order.
        ''' </summary>
        Public Const SWP_NOSIZE As Integer = &H1
        Public Const SWP_NOMOVE As Integer = &H2
        Public Const SW_SHOWNORMAL As Integer = 1
        'クリップボード形式
        Public Const CF_BITMAP As Integer = 2
        Public Const CF_METAFILEPICT As Integer = 3
        'ファイル属性
        Public Const FILE_ATTRIBUTE_HIDDEN As Integer = &H2
        Public Const FILE_ATTRIBUTE_SYSTEM As Integer = &H4
        Public Const FILE_ATTRIBUTE_DIRECTORY As Integer = &H10
        'SHFileOperation
        Public Const FO_MOVE As Integer = &H1
        Public Const FO_COPY As Integer = &H2
        Public Const FO_DELETE As Integer = &H3
        ''' <summary>
        ''' FOF_ flags are Or-ed into the Short fFlags of SHFILEOPSTRUCT. For example, FOF_SILENT Or
        ''' FOF_NOCONFIRMATION Or FOF_ALLOWUNDO gives &amp;H54, which fits easily in 16 bits.
        ''' </summary>
        Public Const FOF_SILENT As Integer = &H4
        Public Const FOF_NOCONFIRMATION As Integer = &H10
        Public Const FOF_ALLOWUNDO As Integer = &H40
        '特殊フォルダ
        Public Const CSIDL_BITBUCKET As Integer = &HA
        Public Const CSIDL_DRIVES As Integer = &H11
        'SHBrowseForFolder のコールバック
        Public Const BFFM_INITIALIZED As Integer = 1
        ''' <summary>
        ''' Sent with wParam 1, this message treats lParam as a pointer to an ANSI path string
        ''' rather than an item ID list.
        ''' </summary>
        Public Const BFFM_SETSELECTIONA As Integer = &H466
        'レジストリ
        Public Const ERROR_SUCCESS As Integer = 0
        Public Const REG_DWORD As Integer = 4
#End Region

#Region "列挙体"
        ''' <summary>Win32 の BOOL（0 = FALSE、0 以外 = TRUE）。</summary>
        Public Enum BOOL As Integer
            ''' <summary>
            ''' Native functions may return any non-zero value for TRUE, so a result of 2 is TRUE
            ''' but is not equal to BOOL.TRUE. Comparing against BOOL.FALSE is the test that holds
            ''' for every value.
            ''' </summary>
            [FALSE] = 0
            [TRUE] = 1
        End Enum

        ''' <summary>FrmCatalogInfo を開いた画面。</summary>
        Public Enum CallFromWhere As Integer
            From_Thumbnail = 0
            From_CatalogTable = 1
        End Enum

        ''' <summary>SetROP2 の描画モード。</summary>
        Public Enum rDrawMode As Integer
            ''' <summary>
            ''' Holds the same value as the module constant R2_NOT, so either one can be passed to
            ''' SetROP2.
            ''' </summary>
            R2_NOT = 6
        End Enum
#End Region

#Region "構造体"
        ''' <summary>Win32 の RECT。</summary>
        <StructLayout(LayoutKind.Sequential)>
        Public Structure RECTEx
            ''' <summary>
            ''' Follows the Win32 RECT order left, top, right, bottom. Right and bottom lie just
            ''' outside the area, so width is intRight - intLeft. For example, (10, 20, 110, 70) is
            ''' 100 wide and 50 high.
            ''' </summary>
            Public intLeft As Integer
            Public intTop As Integer
            Public intRight As Integer
            Public intBottom As Integer
        End Structure

        ''' <summary>画像ファイルの情報（albumjpegNET1.dll / albumtif.dll / albumpng.dll が書き込む）。</summary>
        <StructLayout(LayoutKind.Sequential)>
        Public Structure PictureInfo
            ''' <summary>
            ''' Six Integers in sequence make a 24-byte block. The field order has to match what the
            ''' image DLLs write, because LayoutKind.Sequential keeps the declared order.
            ''' </summary>
            Public width As Integer
            Public height As Integer
            Public colorDepth As Integer
            Public x_dencity As Integer
            Public y_dencity As Integer
            Public quality As Integer
        End Structure

        ''' <summary>
        ''' With CharSet.Ansi, pFrom and pTo are marshaled as pointers to ANSI strings. The shell
        ''' reads each as a list ended by two nulls and the marshaler adds only one, so a string
        ''' should carry a trailing Chr(0) of its own.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
        Public Structure SHFILEOPSTRUCT
            ''' <summary>
            ''' A Const inside a structure takes no storage and does not change the marshaled
            ''' layout. It has the same value as the module-level FO_COPY.
            ''' </summary>
            Public Const FO_COPY As Integer = &H2
            Public hwnd As Integer
            Public wFunc As Integer
            Public pFrom As String
            Public pTo As String
            ''' <summary>
            ''' fFlags is a Short because the FOF_ flag word is 16 bits wide in the native
            ''' structure.
            ''' </summary>
            Public fFlags As Short
            Public fAnyOperationsAborted As Integer
            Public hNameMappings As Integer
            Public lpszProgressTitle As String
        End Structure

        ''' <summary>リッチエディットの CHARFORMAT（EM_SETCHARFORMAT、ANSI）。</summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
        Public Structure CharFormat
            ''' <summary>
            ''' cbSize must hold the marshaled size before the structure is sent with
            ''' EM_SETCHARFORMAT. Marshal.SizeOf gives 60: six Integers (24), two Bytes (2) and 32
            ''' name bytes make 58, padded to a multiple of 4.
            ''' </summary>
            Public cbSize As Integer
            Public dwMask As Integer
            Public dwEffects As Integer
            Public yHeight As Integer
            Public yOffset As Integer
            Public crTextColor As Integer
            Public bCharSet As Byte
            Public bPitchAndFamily As Byte
            ''' <summary>
            ''' ByValTStr with SizeConst 32 embeds a fixed 32-byte buffer. A longer face name is cut
            ''' down so that a terminating null still fits.
            ''' </summary>
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)>
            Public szFaceName As String
        End Structure

        ''' <summary>
        ''' Its four Bytes fill exactly one Integer, so MoveMemoryBLENDFUNCTION can pack it into the
        ''' Integer blendFunction parameter that AlphaBlend takes.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)>
        Public Structure BLENDFUNCTION
            Public BlendOp As Byte
            Public BlendFlags As Byte
            Public SourceConstantAlpha As Byte
            Public AlphaFormat As Byte
        End Structure

        ''' <summary>
        ''' With CharSet.Ansi, the strings go to SHBrowseForFolderA as single-byte text.
        ''' pszDisplayName is written into by the dialog, so it needs a buffer of sufficient length
        ''' before the call.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
        Public Structure BROWSEINFO
            Public hwndOwner As Integer
            Public pidlRoot As Integer
            Public pszDisplayName As String
            Public lpszTitle As String
            Public ulFlags As Integer
            ''' <summary>
            ''' The delegate is marshaled as a native function pointer. The caller must keep a
            ''' reference to it until SHBrowseForFolder returns, or the garbage collector may free
            ''' it while the dialog is still calling back.
            ''' </summary>
            Public lpfn As VBSHBrowseCallbackProcDelegate
            ''' <summary>
            ''' Whatever is stored here reaches VBSHBrowseCallbackProc as lpData, which treats a
            ''' non-zero value as the address of an ANSI folder path.
            ''' </summary>
            Public lParam As Integer
            Public iImage As Integer
        End Structure

        ''' <summary>
        ''' Holds one 64-bit value split into two 32-bit halves, low half first. For example, 2^32
        ''' is stored as dwHighDateTime 1 and dwLowDateTime 0.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)>
        Public Structure FILETIME
            Public dwLowDateTime As Integer
            Public dwHighDateTime As Integer
        End Structure

        ''' <summary>
        ''' The ANSI layout totals 318 bytes (4 + 3×8 + 4×4 + 260 + 14), padded to 320 by Integer
        ''' alignment. FindFirstFile and FindNextFile fill it in place.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
        Public Structure tagWIN32_FIND_DATA
            Public dwFileAttributes As Integer
            Public ftCreationTime As FILETIME
            Public ftLastAccessTime As FILETIME
            Public ftLastWriteTime As FILETIME
            ''' <summary>
            ''' The size is nFileSizeHigh × 2^32 + nFileSizeLow. Because Integer is signed, a low
            ''' half of 2^31 or more reads as negative and has to be treated as unsigned when the
            ''' two halves are combined.
            ''' </summary>
            Public nFileSizeHigh As Integer
            Public nFileSizeLow As Integer
            Public dwReserved0 As Integer
            Public dwReserved1 As Integer
            ''' <summary>
            ''' cFileName is a 260-byte ANSI buffer and cAlternate a 14-byte one. Both are cut off
            ''' by the marshaler at their first null.
            ''' </summary>
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)>
            Public cFileName As String
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=14)>
            Public cAlternate As String
        End Structure

        ''' <summary>NM_CUSTOMDRAW の通知（x1, y1, x2, y2 は rc）。</summary>
        <StructLayout(LayoutKind.Sequential)>
        Public Structure NMCUSTOMDRAW
            ''' <summary>
            ''' The handle and item fields are IntPtr, unlike the Integer handles elsewhere in this
            ''' module, so this structure keeps the native layout on both 32-bit and 64-bit
            ''' processes.
            ''' </summary>
            Public hwndFrom As IntPtr
            Public idFrom As IntPtr
            Public code As Integer
            Public dwDrawStage As Integer
            Public hdc As IntPtr
            ''' <summary>
            ''' x1, y1, x2 and y2 are the four fields of the native rc rectangle, in left, top,
            ''' right, bottom order.
            ''' </summary>
            Public x1 As Integer
            Public y1 As Integer
            Public x2 As Integer
            Public y2 As Integer
            Public dwItemSpec As IntPtr
            Public uItemState As Integer
            Public lItemlParam As IntPtr
        End Structure

        ''' <summary>EnumDisplaySettings の DEVMODE（ANSI）。</summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
        Public Structure DEVMODE
            ''' <summary>
            ''' ANSI DEVMODE with 32-byte device and form names. The EnumDisplaySettings wrapper
            ''' hands only dmPelsWidth, dmPelsHeight, dmBitsPerPel and dmDisplayFrequency to User32,
            ''' so the other members are not passed on.
            ''' </summary>
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)>
            Public dmDeviceName As String
            Public dmSpecVersion As Short
            Public dmDriverVersion As Short
            Public dmSize As Short
            Public dmDriverExtra As Short
            Public dmFields As Integer
            Public dmOrientation As Short
            Public dmPaperSize As Short
            Public dmPaperLength As Short
            Public dmPaperWidth As Short
            Public dmScale As Short
            Public dmCopies As Short
            Public dmDefaultSource As Short
            Public dmPrintQuality As Short
            Public dmColor As Short
            Public dmDuplex As Short
            Public dmYResolution As Short
            Public dmTTOption As Short
            Public dmCollate As Short
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)>
            Public dmFormName As String
            Public dmLogPixels As Short
            Public dmBitsPerPel As Integer
            Public dmPelsWidth As Integer
            Public dmPelsHeight As Integer
            Public dmDisplayFlags As Integer
            Public dmDisplayFrequency As Integer
            Public dmICMMethod As Integer
            Public dmICMIntent As Integer
            Public dmMediaType As Integer
            Public dmDitherType As Integer
            Public dmReserved1 As Integer
            Public dmReserved2 As Integer
            Public dmPanningWidth As Integer
            Public dmPanningHeight As Integer
        End Structure

        ''' <summary>WNetAddConnection2 の NETRESOURCE（ANSI）。</summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
        Public Structure NETRESOURCE
            ''' <summary>
            ''' Four Integers followed by four ANSI string pointers, in native NETRESOURCE order. An
            ''' unused string field can be left as Nothing, which marshals as a null pointer.
            ''' </summary>
            Public dwScope As Integer
            Public dwType As Integer
            Public dwDisplayType As Integer
            Public dwUsage As Integer
            Public lpLocalName As String
            Public lpRemoteName As String
            Public lpComment As String
            Public lpProvider As String
        End Structure
#End Region

#Region "デリゲート"
        ''' <summary>SHBrowseForFolder のコールバック（BrowseCallbackProc）。</summary>
        Public Delegate Function VBSHBrowseCallbackProcDelegate(ByVal hwnd As Integer, ByVal uMsg As Integer, ByVal lParam As Integer, ByVal lpData As Integer) As Integer
#End Region

#Region "gdi32"
        ''' <summary>
        ''' blendFunction is the four BLENDFUNCTION bytes packed into one Integer, as
        ''' MoveMemoryBLENDFUNCTION produces.
        ''' </summary>
        Public Function AlphaBlend(ByVal hdcDest As Integer, ByVal xDest As Integer, ByVal yDest As Integer, ByVal wDest As Integer, ByVal hDest As Integer, ByVal hdcSrc As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal wSrc As Integer, ByVal hSrc As Integer, ByVal blendFunction As Integer) As Integer
            Return Gdi32.AlphaBlend(hdcDest, xDest, yDest, wDest, hDest, hdcSrc, xSrc, ySrc, wSrc, hSrc, blendFunction)
        End Function
        Public Function Arc(ByVal hdc As Integer, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer, ByVal X3 As Integer, ByVal Y3 As Integer, ByVal X4 As Integer, ByVal Y4 As Integer) As Integer
            Return Gdi32.Arc(hdc, X1, Y1, X2, Y2, X3, Y3, X4, Y4)
        End Function
        Public Function BitBlt(ByVal hDestDC As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dwRop As Integer) As Integer
            Return Gdi32.BitBlt(hDestDC, x, y, nWidth, nHeight, hSrcDC, xSrc, ySrc, dwRop)
        End Function
        Public Function CombineRgn(ByVal hDestRgn As Integer, ByVal hSrcRgn1 As Integer, ByVal hSrcRgn2 As Integer, ByVal nCombineMode As Integer) As Integer
            Return Gdi32.CombineRgn(hDestRgn, hSrcRgn1, hSrcRgn2, nCombineMode)
        End Function
        ''' <summary>
        ''' Goes to the ANSI entry point, so lpszFile is converted to the system ANSI code page.
        ''' </summary>
        Public Function CopyEnhMetaFile(ByVal hemfSrc As Integer, ByVal lpszFile As String) As Integer
            Return Gdi32.CopyEnhMetaFileA(hemfSrc, lpszFile)
        End Function
        ''' <summary>
        ''' The IntPtr overloads convert the handle with CInt, which throws OverflowException for
        ''' values outside the Integer range. They accept only handles that fit in 32 bits.
        ''' </summary>
        Public Function CopyEnhMetaFile(ByVal hemfSrc As IntPtr, ByVal lpszFile As String) As IntPtr
            Return Gdi32.CopyEnhMetaFileA(CInt(hemfSrc), lpszFile)
        End Function
        Public Function CreateCompatibleDC(ByVal hdc As Integer) As Integer
            Return Gdi32.CreateCompatibleDC(hdc)
        End Function
        ''' <summary>
        ''' Passes 0 in place of hdc and takes width, height, bit count and both resolutions from
        ''' pBitmapInfo.bmiHeader. hSection and dwOffset are not passed on. lplpVoid is ByRef so
        ''' that the bits address can come back through it.
        ''' </summary>
        Public Function CreateDIBSection(ByVal hdc As Integer, ByRef pBitmapInfo As cPublicVar.BITMAPINFO, ByVal iUsage As Integer, ByRef lplpVoid As Integer, ByVal hSection As Integer, ByVal dwOffset As Integer) As Integer
            Return Gdi32.CreateDIBSection(0, pBitmapInfo.bmiHeader.biWidth, pBitmapInfo.bmiHeader.biHeight, pBitmapInfo.bmiHeader.biBitCount, pBitmapInfo.bmiHeader.biXPelsPerMeter, pBitmapInfo.bmiHeader.biYPelsPerMeter, iUsage, lplpVoid)
        End Function
        ''' <summary>
        ''' Has the same body as the Integer overload: the hdc argument is not used, so both
        ''' overloads behave identically.
        ''' </summary>
        Public Function CreateDIBSection(ByVal hdc As IntPtr, ByRef pBitmapInfo As cPublicVar.BITMAPINFO, ByVal iUsage As Integer, ByRef lplpVoid As Integer, ByVal hSection As Integer, ByVal dwOffset As Integer) As Integer
            Return Gdi32.CreateDIBSection(0, pBitmapInfo.bmiHeader.biWidth, pBitmapInfo.bmiHeader.biHeight, pBitmapInfo.bmiHeader.biBitCount, pBitmapInfo.bmiHeader.biXPelsPerMeter, pBitmapInfo.bmiHeader.biYPelsPerMeter, iUsage, lplpVoid)
        End Function
        ''' <summary>
        ''' Goes to CreateFontA, so lpszFace is passed as ANSI. The FW_ and *_PRECIS constants above
        ''' fit fnWeight, fdwOutputPrecision and fdwClipPrecision.
        ''' </summary>
        Public Function CreateFont(ByVal nHeight As Integer, ByVal nWidth As Integer, ByVal nEscapement As Integer, ByVal nOrientation As Integer, ByVal fnWeight As Integer, ByVal fdwItalic As Integer, ByVal fdwUnderline As Integer, ByVal fdwStrikeOut As Integer, ByVal fdwCharSet As Integer, ByVal fdwOutputPrecision As Integer, ByVal fdwClipPrecision As Integer, ByVal fdwQuality As Integer, ByVal fdwPitchAndFamily As Integer, ByVal lpszFace As String) As Integer
            Return Gdi32.CreateFontA(nHeight, nWidth, nEscapement, nOrientation, fnWeight, fdwItalic, fdwUnderline, fdwStrikeOut, fdwCharSet, fdwOutputPrecision, fdwClipPrecision, fdwQuality, fdwPitchAndFamily, lpszFace)
        End Function
        Public Function CreateHatchBrush(ByVal nIndex As Integer, ByVal crColor As Integer) As Integer
            Return Gdi32.CreateHatchBrush(nIndex, crColor)
        End Function
        Public Function CreatePen(ByVal nPenStyle As Integer, ByVal nWidth As Integer, ByVal crColor As Integer) As Integer
            Return Gdi32.CreatePen(nPenStyle, nWidth, crColor)
        End Function
        ''' <summary>
        ''' lpPoint is passed ByRef together with nCount. ALTERNATE is the fill mode declared above
        ''' for nPolyFillMode.
        ''' </summary>
        Public Function CreatePolygonRgn(ByRef lpPoint As Point, ByVal nCount As Integer, ByVal nPolyFillMode As Integer) As Integer
            Return Gdi32.CreatePolygonRgn(lpPoint, nCount, nPolyFillMode)
        End Function
        Public Function CreateRectRgn(ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Integer
            Return Gdi32.CreateRectRgn(X1, Y1, X2, Y2)
        End Function
        Public Function CreateSolidBrush(ByVal crColor As Integer) As Integer
            Return Gdi32.CreateSolidBrush(crColor)
        End Function
        Public Function DeleteDC(ByVal hdc As Integer) As Integer
            Return Gdi32.DeleteDC(hdc)
        End Function
        Public Function DeleteEnhMetaFile(ByVal hemf As Integer) As Integer
            Return Gdi32.DeleteEnhMetaFile(hemf)
        End Function
        Public Function DeleteEnhMetaFile(ByVal hemf As IntPtr) As Integer
            Return Gdi32.DeleteEnhMetaFile(CInt(hemf))
        End Function
        ''' <summary>
        ''' Pens, brushes, fonts and regions from the Create functions here are GDI objects that
        ''' stay allocated until they are passed to DeleteObject.
        ''' </summary>
        Public Function DeleteObject(ByVal hObject As Integer) As Integer
            Return Gdi32.DeleteObject(hObject)
        End Function
        Public Function Ellipse(ByVal hdc As Integer, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Integer
            Return Gdi32.Ellipse(hdc, X1, Y1, X2, Y2)
        End Function
        Public Function ExcludeClipRect(ByVal hdc As Integer, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Integer
            Return Gdi32.ExcludeClipRect(hdc, X1, Y1, X2, Y2)
        End Function
        Public Function ExtFloodFill(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal crColor As Integer, ByVal wFillType As Integer) As Integer
            Return Gdi32.ExtFloodFill(hdc, x, y, crColor, wFillType)
        End Function
        Public Function FillRgn(ByVal hdc As Integer, ByVal hRgn As Integer, ByVal hBrush As Integer) As Integer
            Return Gdi32.FillRgn(hdc, hRgn, hBrush)
        End Function
        ''' <summary>
        ''' Hands GetObjectA the handle, nCount and the seven BitmapEx fields one by one, in the
        ''' order bmType, bmWidth, bmHeight, bmWidthBytes, bmPlanes, bmBitsPixel, bmBits, rather
        ''' than the structure itself.
        ''' </summary>
        Public Function GetBitmapObject(ByVal hObject As Integer, ByVal nCount As Integer, ByRef lpObject As cPublicVar.BitmapEx) As Integer
            Return Gdi32.GetObjectA(hObject, nCount, lpObject.bmType, lpObject.bmWidth, lpObject.bmHeight, lpObject.bmWidthBytes, lpObject.bmPlanes, lpObject.bmBitsPixel, lpObject.bmBits)
        End Function
        Public Function GetEnhMetaFile(ByVal lpszMetaFile As String) As Integer
            Return Gdi32.GetEnhMetaFileA(lpszMetaFile)
        End Function
        ''' <summary>
        ''' Only hemf and cEntries are passed to Gdi32. Both overloads leave lppe as the caller gave
        ''' it.
        ''' </summary>
        Public Function GetEnhMetaFilePaletteEntries(ByVal hemf As Integer, ByVal cEntries As Integer, ByRef lppe As cPublicVar.RGBQUAD) As Integer
            Return Gdi32.GetEnhMetaFilePaletteEntries(hemf, cEntries)
        End Function
        Public Function GetEnhMetaFilePaletteEntries(ByVal hemf As IntPtr, ByVal cEntries As Integer, ByRef lppe As cPublicVar.RGBQUAD) As Integer
            Return Gdi32.GetEnhMetaFilePaletteEntries(CInt(hemf), cEntries)
        End Function
        Public Function GetROP2(ByVal hdc As Integer) As Integer
            Return Gdi32.GetROP2(hdc)
        End Function
        ''' <summary>
        ''' cbString is a length in ANSI bytes, which lstrlen below returns. Where the ANSI code
        ''' page encodes a character in two bytes, Len(text) is smaller than that count.
        ''' </summary>
        Public Function GetTextExtentPoint32(ByVal hdc As Integer, ByVal lpsz As String, ByVal cbString As Integer, ByRef lpSize As Size) As Integer
            Return Gdi32.GetTextExtentPoint32A(hdc, lpsz, cbString, lpSize)
        End Function
        Public Function LineTo(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer) As Integer
            Return Gdi32.LineTo(hdc, x, y)
        End Function
        Public Function MoveToEx(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByRef lpPoint As Point) As Integer
            Return Gdi32.MoveToEx(hdc, x, y, lpPoint)
        End Function
        Public Function PatBlt(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal dwRop As Integer) As Integer
            Return Gdi32.PatBlt(hdc, x, y, nWidth, nHeight, dwRop)
        End Function
        ''' <summary>
        ''' The destination rectangle is passed as its four fields. The metafile is scaled to fit
        ''' that rectangle.
        ''' </summary>
        Public Function PlayEnhMetaFile(ByVal hdc As Integer, ByVal hemf As Integer, ByRef lpRect As RECTEx) As Integer
            Return Gdi32.PlayEnhMetaFile(hdc, hemf, lpRect.intLeft, lpRect.intTop, lpRect.intRight, lpRect.intBottom)
        End Function
        Public Function PlayEnhMetaFile(ByVal hdc As Integer, ByVal hemf As IntPtr, ByRef lpRect As RECTEx) As Integer
            Return Gdi32.PlayEnhMetaFile(hdc, CInt(hemf), lpRect.intLeft, lpRect.intTop, lpRect.intRight, lpRect.intBottom)
        End Function
        ''' <summary>
        ''' Forwards to Gdi32.Rectangle. Passing 0 through the pair of coordinates with the BS_NULL
        ''' brush draws the outline only.
        ''' </summary>
        Public Function RectangleEx(ByVal hdc As Integer, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Integer
            Return Gdi32.Rectangle(hdc, X1, Y1, X2, Y2)
        End Function
        Public Function SelectClipRgn(ByVal hdc As Integer, ByVal hRgn As Integer) As Integer
            Return Gdi32.SelectClipRgn(hdc, hRgn)
        End Function
        Public Function SelectObject(ByVal hdc As Integer, ByVal hObject As Integer) As Integer
            Return Gdi32.SelectObject(hdc, hObject)
        End Function
        Public Function SetBkMode(ByVal hdc As Integer, ByVal nBkMode As Integer) As Integer
            Return Gdi32.SetBkMode(hdc, nBkMode)
        End Function
        ''' <summary>
        ''' lppt is an Integer address. Passing 0 skips returning the previous origin.
        ''' </summary>
        Public Function SetBrushOrgEx(ByVal hdc As Integer, ByVal nXOrg As Integer, ByVal nYOrg As Integer, ByVal lppt As Integer) As Integer
            Return Gdi32.SetBrushOrgEx(hdc, nXOrg, nYOrg, lppt)
        End Function
        Public Function SetDIBColorTable(ByVal hdc As Integer, ByVal iStart As Integer, ByVal cEntries As Integer, ByRef pcRGBQuad As cPublicVar.RGBQUAD) As Integer
            Return Gdi32.SetDIBColorTable(hdc, iStart, cEntries, pcRGBQuad)
        End Function
        Public Function SetMapMode(ByVal hdc As Integer, ByVal nMapMode As Integer) As Integer
            Return Gdi32.SetMapMode(hdc, nMapMode)
        End Function
        Public Function SetPixelV(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal crColor As Integer) As Integer
            Return Gdi32.SetPixelV(hdc, x, y, crColor)
        End Function
        ''' <summary>
        ''' With R2_NOT, pen drawing inverts the pixels underneath, so drawing the same line twice
        ''' restores the original image.
        ''' </summary>
        Public Function SetROP2(ByVal hdc As Integer, ByVal nDrawMode As Integer) As Integer
            Return Gdi32.SetROP2(hdc, nDrawMode)
        End Function
        ''' <summary>
        ''' Pair with SetBrushOrgEx when the mode is HALFTONE, since GDI expects the brush origin to
        ''' be set after selecting it.
        ''' </summary>
        Public Function SetStretchBltMode(ByVal hdc As Integer, ByVal nStretchMode As Integer) As Integer
            Return Gdi32.SetStretchBltMode(hdc, nStretchMode)
        End Function
        Public Function SetTextColor(ByVal hdc As Integer, ByVal crColor As Integer) As Integer
            Return Gdi32.SetTextColor(hdc, crColor)
        End Function
        ''' <summary>
        ''' Scales the source rectangle nSrcWidth × nSrcHeight into nWidth × nHeight. COLORONCOLOR
        ''' or HALFTONE set through SetStretchBltMode controls how pixels are merged.
        ''' </summary>
        Public Function StretchBlt(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal nSrcWidth As Integer, ByVal nSrcHeight As Integer, ByVal dwRop As Integer) As Integer
            Return Gdi32.StretchBlt(hdc, x, y, nWidth, nHeight, hSrcDC, xSrc, ySrc, nSrcWidth, nSrcHeight, dwRop)
        End Function
#End Region

#Region "user32"
        ''' <summary>
        ''' Clipboard calls follow the order OpenClipboard, EmptyClipboard, SetClipboardData,
        ''' CloseClipboard. Other programs cannot open the clipboard until CloseClipboard runs.
        ''' </summary>
        Public Function CloseClipboard() As Integer
            Return User32.CloseClipboard()
        End Function
        ''' <summary>
        ''' The copy is done through User32.SetRect, given the destination's four fields followed by
        ''' the source's four coordinates.
        ''' </summary>
        Public Function CopyRect(ByRef lpDestRect As RECTEx, ByRef lpSourceRect As RECTEx) As Integer
            Return User32.SetRect(lpDestRect.intLeft, lpDestRect.intTop, lpDestRect.intRight, lpDestRect.intBottom, lpSourceRect.intLeft, lpSourceRect.intTop, lpSourceRect.intRight, lpSourceRect.intBottom)
        End Function
        ''' <summary>
        ''' An Integer handle is widened to Long with its sign kept before becoming an IntPtr, so
        ''' the handle value passes through unchanged.
        ''' </summary>
        Public Function DestroyIcon(ByVal hIcon As Integer) As Integer
            Return User32.DestroyIcon(New IntPtr(CLng(hIcon)))
        End Function
        ''' <summary>
        ''' For the IntPtr overload, CLng followed by New IntPtr rebuilds the same value.
        ''' </summary>
        Public Function DestroyIcon(ByVal hIcon As IntPtr) As Integer
            Return User32.DestroyIcon(New IntPtr(CLng(hIcon)))
        End Function
        Public Function DrawEdge(ByVal hdc As Integer, ByRef qrc As RECTEx, ByVal edge As Integer, ByVal grfFlags As Integer) As Integer
            Return User32.DrawEdge(hdc, qrc.intLeft, qrc.intTop, qrc.intRight, qrc.intBottom, edge, grfFlags)
        End Function
        Public Function DrawIcon(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal hIcon As Integer) As Integer
            Return User32.DrawIcon(hdc, x, y, New IntPtr(CLng(hIcon)))
        End Function
        Public Function DrawIcon(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal hIcon As IntPtr) As Integer
            Return User32.DrawIcon(hdc, x, y, New IntPtr(CLng(hIcon)))
        End Function
        ''' <summary>
        ''' DI_NORMAL draws both the mask and the image. cxWidth and cyWidth of 0 use the icon's own
        ''' size, and SM_CXICON or SM_CXSMICON supply the standard sizes.
        ''' </summary>
        Public Function DrawIconEx(ByVal hdc As Integer, ByVal xLeft As Integer, ByVal yTop As Integer, ByVal hIcon As Integer, ByVal cxWidth As Integer, ByVal cyWidth As Integer, ByVal istepIfAniCur As Integer, ByVal hbrFlickerFreeDraw As Integer, ByVal diFlags As Integer) As Integer
            Return User32.DrawIconEx(hdc, xLeft, yTop, New IntPtr(CLng(hIcon)), cxWidth, cyWidth, istepIfAniCur, hbrFlickerFreeDraw, diFlags)
        End Function
        Public Function DrawIconEx(ByVal hdc As Integer, ByVal xLeft As Integer, ByVal yTop As Integer, ByVal hIcon As IntPtr, ByVal cxWidth As Integer, ByVal cyWidth As Integer, ByVal istepIfAniCur As Integer, ByVal hbrFlickerFreeDraw As Integer, ByVal diFlags As Integer) As Integer
            Return User32.DrawIconEx(hdc, xLeft, yTop, New IntPtr(CLng(hIcon)), cxWidth, cyWidth, istepIfAniCur, hbrFlickerFreeDraw, diFlags)
        End Function
        ''' <summary>
        ''' The rectangle goes as four fields. With DT_CALCRECT the native call adjusts the
        ''' rectangle to the text's extent instead of drawing, and DT_EDITCONTROL wraps as an edit
        ''' control would.
        ''' </summary>
        Public Function DrawTextExLong(ByVal hdc As Integer, ByVal lpsz As String, ByVal nCount As Integer, ByRef lpRect As RECTEx, ByVal dwDTFormat As Integer, ByVal lpDrawTextParams As Integer) As Integer
            Return User32.DrawTextExA(hdc, lpsz, nCount, lpRect.intLeft, lpRect.intTop, lpRect.intRight, lpRect.intBottom, dwDTFormat, lpDrawTextParams)
        End Function
        Public Function EmptyClipboard() As Integer
            Return User32.EmptyClipboard()
        End Function
        ''' <summary>
        ''' Only the four fields listed in the argument list are forwarded. iModeNum selects a
        ''' display mode by index.
        ''' </summary>
        Public Function EnumDisplaySettings(ByVal lpszDeviceName As String, ByVal iModeNum As Integer, ByRef lpDevMode As DEVMODE) As Integer
            Return User32.EnumDisplaySettingsA(lpszDeviceName, iModeNum, lpDevMode.dmPelsWidth, lpDevMode.dmPelsHeight, lpDevMode.dmBitsPerPel, lpDevMode.dmDisplayFrequency)
        End Function
        ''' <summary>
        ''' The Integer and IntPtr overloads forward hdc unchanged to the same User32.FillRect, so
        ''' they differ only in the type the caller holds.
        ''' </summary>
        Public Function FillRect(ByVal hdc As Integer, ByRef lpRect As RECTEx, ByVal hBrush As Integer) As Integer
            Return User32.FillRect(hdc, lpRect.intLeft, lpRect.intTop, lpRect.intRight, lpRect.intBottom, hBrush)
        End Function
        Public Function FillRect(ByVal hdc As IntPtr, ByRef lpRect As RECTEx, ByVal hBrush As Integer) As Integer
            Return User32.FillRect(hdc, lpRect.intLeft, lpRect.intTop, lpRect.intRight, lpRect.intBottom, hBrush)
        End Function
        Public Function GetActiveWindow() As Integer
            Return User32.GetActiveWindow()
        End Function
        ''' <summary>
        ''' A client rectangle always starts at 0, 0, so intRight and intBottom are the client width
        ''' and height.
        ''' </summary>
        Public Function GetClientRect(ByVal hwnd As Integer, ByRef lpRect As RECTEx) As Integer
            Return User32.GetClientRect(hwnd, lpRect.intLeft, lpRect.intTop, lpRect.intRight, lpRect.intBottom)
        End Function
        Public Function GetDesktopWindow() As Integer
            Return User32.GetDesktopWindow()
        End Function
        Public Function GetSystemMetrics(ByVal nIndex As Integer) As Integer
            Return User32.GetSystemMetrics(nIndex)
        End Function
        ''' <summary>
        ''' Grows each side by x and y. For example, (10, 10, 50, 50) with x = 2 and y = 3 becomes
        ''' (8, 7, 52, 53). Negative values shrink the rectangle.
        ''' </summary>
        Public Function InflateRect(ByRef lpRect As RECTEx, ByVal x As Integer, ByVal y As Integer) As Integer
            Return User32.InflateRect(lpRect.intLeft, lpRect.intTop, lpRect.intRight, lpRect.intBottom, x, y)
        End Function
        ''' <summary>
        ''' The destination gets the overlap of the two sources, and an empty rectangle when they do
        ''' not overlap.
        ''' </summary>
        Public Function IntersectRect(ByRef lpDestRect As RECTEx, ByRef lpSrc1Rect As RECTEx, ByRef lpSrc2Rect As RECTEx) As Integer
            Return User32.IntersectRect(lpDestRect.intLeft, lpDestRect.intTop, lpDestRect.intRight, lpDestRect.intBottom, lpSrc1Rect.intLeft, lpSrc1Rect.intTop, lpSrc1Rect.intRight, lpSrc1Rect.intBottom, lpSrc2Rect.intLeft, lpSrc2Rect.intTop, lpSrc2Rect.intRight, lpSrc2Rect.intBottom)
        End Function
        ''' <summary>
        ''' Returns non-zero when intRight &lt;= intLeft or intBottom &lt;= intTop. For example, (5,
        ''' 5, 5, 20) is empty.
        ''' </summary>
        Public Function IsRectEmpty(ByRef lpRect As RECTEx) As Integer
            Return User32.IsRectEmpty(lpRect.intLeft, lpRect.intTop, lpRect.intRight, lpRect.intBottom)
        End Function
        ''' <summary>
        ''' Passing a window handle freezes its redrawing. Passing 0 releases the lock, and only one
        ''' window can be locked at a time.
        ''' </summary>
        Public Function LockWindowUpdate(ByVal hwndLock As Integer) As Integer
            Return User32.LockWindowUpdate(hwndLock)
        End Function
        Public Function MessageBeep(ByVal wType As Integer) As Integer
            Return User32.MessageBeep(wType)
        End Function
        Public Function MoveWindow(ByVal hwnd As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bRepaint As Integer) As Integer
            Return User32.MoveWindow(hwnd, x, y, nWidth, nHeight, bRepaint)
        End Function
        ''' <summary>
        ''' pHandles is the first Integer handle passed ByRef with nCount as the count. A waitable
        ''' timer from CreateWaitableTimer can be waited on this way while messages still wake the
        ''' call.
        ''' </summary>
        Public Function MsgWaitForMultipleObjects(ByVal nCount As Integer, ByRef pHandles As Integer, ByVal fWaitAll As Integer, ByVal dwMilliseconds As Integer, ByVal dwWakeMask As Integer) As Integer
            Return User32.MsgWaitForMultipleObjects(nCount, pHandles, fWaitAll, dwMilliseconds, dwWakeMask)
        End Function
        ''' <summary>
        ''' Moves the rectangle without resizing it. For example, (10, 10, 50, 50) offset by (5, -3)
        ''' becomes (15, 7, 55, 47).
        ''' </summary>
        Public Function OffsetRect(ByRef lpRect As RECTEx, ByVal x As Integer, ByVal y As Integer) As Integer
            Return User32.OffsetRect(lpRect.intLeft, lpRect.intTop, lpRect.intRight, lpRect.intBottom, x, y)
        End Function
        Public Function OpenClipboard(ByVal hwnd As Integer) As Integer
            Return User32.OpenClipboard(hwnd)
        End Function
        ''' <summary>
        ''' PostMessage queues the message and returns at once, unlike SendMessage, which waits for
        ''' the window to handle it.
        ''' </summary>
        Public Function PostMessage(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
            Return User32.PostMessageA(hwnd, wMsg, wParam, lParam)
        End Function
        ''' <summary>
        ''' The right and bottom edges are outside. In (0, 0, 10, 10), point (9, 9) is inside and
        ''' (10, 10) is not.
        ''' </summary>
        Public Function PtInRect(ByRef lpRect As RECTEx, ByVal x As Integer, ByVal y As Integer) As Integer
            Return User32.PtInRect(lpRect.intLeft, lpRect.intTop, lpRect.intRight, lpRect.intBottom, x, y)
        End Function
        ''' <summary>
        ''' lParam is passed ByRef, so the message receives the address of the caller's Integer and
        ''' can write back into it.
        ''' </summary>
        Public Function SendMessageByRefInt(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Integer) As Integer
            Return User32.SendMessageByRef(hwnd, wMsg, wParam, lParam)
        End Function
        ''' <summary>
        ''' Used with EM_SETCHARFORMAT. cbSize, dwMask and dwEffects must be set before the call.
        ''' </summary>
        Public Function SendMessageCharFormat(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As CharFormat) As Integer
            Return User32.SendMessageCharFormat(hwnd, wMsg, wParam, lParam)
        End Function
        ''' <summary>
        ''' Both wParam and lParam go by value. VBSHBrowseCallbackProc uses it to pass the path
        ''' address it received.
        ''' </summary>
        Public Function SendMessageInt(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
            Return User32.SendMessageA(hwnd, wMsg, wParam, lParam)
        End Function
        ''' <summary>
        ''' The rectangle goes as four fields. With EM_SETRECT it sets the formatting rectangle of a
        ''' multiline edit control.
        ''' </summary>
        Public Function SendMessageRectangle(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As RECTEx) As Integer
            Return User32.SendMessageRect(hwnd, wMsg, wParam, lParam.intLeft, lParam.intTop, lParam.intRight, lParam.intBottom)
        End Function
        ''' <summary>
        ''' Only valid between OpenClipboard and CloseClipboard. Formats such as CF_BITMAP select
        ''' how hMem is read.
        ''' </summary>
        Public Function SetClipboardData(ByVal wFormat As Integer, ByVal hMem As Integer) As Integer
            Return User32.SetClipboardData(wFormat, hMem)
        End Function
        ''' <summary>
        ''' Fills the four fields of lpRect with X1, Y1, X2, Y2 through User32.SetRect. CopyRect
        ''' uses the same call.
        ''' </summary>
        Public Function SetRect(ByRef lpRect As RECTEx, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Integer
            Return User32.SetRect(lpRect.intLeft, lpRect.intTop, lpRect.intRight, lpRect.intBottom, X1, Y1, X2, Y2)
        End Function
        ''' <summary>
        ''' Sets all four fields of lpRect to zero through User32.SetRectEmpty.
        ''' </summary>
        Public Function SetRectEmpty(ByRef lpRect As RECTEx) As Integer
            Return User32.SetRectEmpty(lpRect.intLeft, lpRect.intTop, lpRect.intRight, lpRect.intBottom)
        End Function
        ''' <summary>
        ''' hWndInsertAfter takes HWND_TOP. The x, y, cx and cy arguments are ignored for whatever
        ''' SWP_NOMOVE or SWP_NOSIZE covers.
        ''' </summary>
        Public Function SetWindowPos(ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
            Return User32.SetWindowPos(hwnd, hWndInsertAfter, x, y, cx, cy, wFlags)
        End Function
#End Region

#Region "kernel32"
        ''' <summary>
        ''' Releases kernel handles such as the waitable timer from CreateWaitableTimer. Search
        ''' handles from FindFirstFile go to FindClose instead.
        ''' </summary>
        Public Function CloseHandle(ByVal hObject As Integer) As Integer
            Return Kernel32.CloseHandle(hObject)
        End Function
        ''' <summary>
        ''' Destination is an address held as an Integer and Source an IntPtr. Length bytes are
        ''' copied from Source to Destination.
        ''' </summary>
        Public Sub CopyMemory(ByVal Destination As Integer, ByVal Source As IntPtr, ByVal Length As Integer)
            Kernel32.CopyMemory(Destination, Source, Length)
        End Sub
        ''' <summary>
        ''' Source is an address held as an Integer. Length bytes from that address are moved into
        ''' the structure.
        ''' </summary>
        Public Sub CopyMemoryDEV_BROADCAST_VOLUME(ByRef Destination As mDeviceChange.DEV_BROADCAST_VOLUME, ByVal Source As Integer, ByVal Length As Integer)
            Kernel32.MoveToStructure(Destination, Source, Length)
        End Sub
        ''' <summary>
        ''' lpTimerAttributes 0 gives default security. bManualReset chooses whether the timer stays
        ''' signalled until reset.
        ''' </summary>
        Public Function CreateWaitableTimer(ByVal lpTimerAttributes As Integer, ByVal bManualReset As Integer, ByVal lpTimerName As String) As Integer
            Return Kernel32.CreateWaitableTimerA(lpTimerAttributes, bManualReset, lpTimerName)
        End Function
        ''' <summary>
        ''' Closes a search handle returned by FindFirstFile, which is used with FindNextFile until
        ''' it returns 0.
        ''' </summary>
        Public Function FindClose(ByVal hFindFile As Integer) As Integer
            Return Kernel32.FindClose(hFindFile)
        End Function
        ''' <summary>
        ''' Returns a search handle and fills lpFindFileData with the first match. On failure the
        ''' handle is -1, which must not be passed to FindClose.
        ''' </summary>
        Public Function FindFirstFile(ByVal lpFileName As String, ByRef lpFindFileData As tagWIN32_FIND_DATA) As Integer
            Return Kernel32.FindFirstFileA(lpFileName, lpFindFileData)
        End Function
        Public Function FindNextFile(ByVal hFindFile As Integer, ByRef lpFindFileData As tagWIN32_FIND_DATA) As Integer
            Return Kernel32.FindNextFileA(hFindFile, lpFindFileData)
        End Function
        ''' <summary>
        ''' GetProcAddress takes a module handle such as GetModuleHandle returns. It gives
        ''' IntPtr.Zero when the named export is absent.
        ''' </summary>
        Public Function GetModuleHandle(ByVal lpModuleName As String) As IntPtr
            Return Kernel32.GetModuleHandleA(lpModuleName)
        End Function
        Public Function GetProcAddress(ByVal hModule As IntPtr, ByVal lpProcName As String) As IntPtr
            Return Kernel32.GetProcAddress(hModule, lpProcName)
        End Function
        ''' <summary>
        ''' Wow64Process is set True when a 32-bit process is running on 64-bit Windows.
        ''' </summary>
        Public Function IsWow64Process(ByVal hProcess As IntPtr, ByRef Wow64Process As Boolean) As Boolean
            Return Kernel32.IsWow64Process(hProcess, Wow64Process)
        End Function
        ''' <summary>
        ''' Copies the ANSI text at the address in lpString2 into lpString1.
        ''' </summary>
        Public Function lstrcpyAnsi(ByRef lpString1 As String, ByVal lpString2 As IntPtr) As Integer
            Return Kernel32.lstrcpyA(lpString1, lpString2)
        End Function
        ''' <summary>
        ''' Both overloads call lstrlenA and count ANSI bytes, not characters. The Integer form
        ''' reads the string at that address.
        ''' </summary>
        Public Function lstrlen(ByVal lpString As String) As Integer
            Return Kernel32.lstrlenA(lpString)
        End Function
        Public Function lstrlenAnsi(ByVal lpString As Integer) As Integer
            Return Kernel32.lstrlenA(lpString)
        End Function
        ''' <summary>
        ''' Copies Length bytes of the BLENDFUNCTION into an Integer, typically 4, the size of the
        ''' structure.
        ''' </summary>
        Public Sub MoveMemoryBLENDFUNCTION(ByRef Destination As Integer, ByRef Source As BLENDFUNCTION, ByVal Length As Integer)
            Kernel32.MoveFromStructure(Destination, Source, Length)
        End Sub
        Public Sub MoveMemoryInt(ByRef Destination As Integer, ByVal Source As Integer, ByVal Length As Integer)
            Kernel32.MoveMemoryInt(Destination, Source, Length)
        End Sub
        ''' <summary>
        ''' Moves Length bytes between an Integer and a Short. A Length of 2 fills the Short
        ''' exactly.
        ''' </summary>
        Public Sub MoveMemoryShort(ByRef Destination As Short, ByRef Source As Integer, ByVal Length As Integer)
            Kernel32.MoveBetween(Destination, Source, Length)
        End Sub
        ''' <summary>
        ''' The due time goes as its two FILETIME halves. Read together as one 64-bit count of
        ''' 100-nanosecond units, a negative value is relative to now.
        ''' </summary>
        Public Function SetWaitableTimer(ByVal hTimer As Integer, ByRef pDueTime As FILETIME, ByVal lPeriod As Integer, ByVal pfnCompletionRoutine As Integer, ByVal lpArgToCompletionRoutine As Integer, ByVal fResume As Integer) As Integer
            Return Kernel32.SetWaitableTimer(hTimer, pDueTime.dwLowDateTime, pDueTime.dwHighDateTime, lPeriod, pfnCompletionRoutine, lpArgToCompletionRoutine, fResume)
        End Function
#End Region

#Region "advapi32"
        ''' <summary>
        ''' Each key opened with RegOpenKeyEx is closed here once it is no longer needed.
        ''' </summary>
        Public Function RegCloseKey(ByVal hKey As Integer) As Integer
            Return Advapi32.RegCloseKey(hKey)
        End Function
        ''' <summary>
        ''' lpcbValueName and lpcbData are sizes in and lengths out. lpData is the first byte of the
        ''' caller's buffer passed ByRef, and lpType receives a code such as REG_DWORD.
        ''' </summary>
        Public Function RegEnumValue(ByVal hKey As Integer, ByVal dwIndex As Integer, ByRef lpValueName As String, ByRef lpcbValueName As Integer, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Byte, ByRef lpcbData As Integer) As Integer
            Return Advapi32.RegEnumValueA(hKey, dwIndex, lpValueName, lpcbValueName, lpReserved, lpType, lpData, lpcbData)
        End Function
        ''' <summary>
        ''' phkResult receives the opened key only when the return value is ERROR_SUCCESS.
        ''' </summary>
        Public Function RegOpenKeyEx(ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
            Return Advapi32.RegOpenKeyExA(hKey, lpSubKey, ulOptions, samDesired, phkResult)
        End Function
        ''' <summary>
        ''' Every count and size parameter is passed by value as an Integer, so each one is either 0
        ''' or an address the caller supplies.
        ''' </summary>
        Public Function RegQueryInfoKeyV3(ByVal hKey As Integer, ByVal lpClass As String, ByVal lpcbClass As Integer, ByVal lpReserved As Integer, ByVal lpcSubKeys As Integer, ByVal lpcbMaxSubKeyLen As Integer, ByVal lpcbMaxClassLen As Integer, ByVal lpcValues As Integer, ByVal lpcbMaxValueNameLen As Integer, ByVal lpcbMaxValueLen As Integer, ByVal lpcbSecurityDescriptor As Integer, ByVal lpftLastWriteTime As Integer) As Integer
            Return Advapi32.RegQueryInfoKeyA(hKey, lpClass, lpcbClass, lpReserved, lpcSubKeys, lpcbMaxSubKeyLen, lpcbMaxClassLen, lpcValues, lpcbMaxValueNameLen, lpcbMaxValueLen, lpcbSecurityDescriptor, lpftLastWriteTime)
        End Function
#End Region

#Region "shell32 / ole32 / mpr"
        ''' <summary>
        ''' Frees the item ID lists returned by SHBrowseForFolder and SHGetSpecialFolderLocation.
        ''' </summary>
        Public Sub CoTaskMemFree(ByVal pv As Integer)
            Shell32Api.CoTaskMemFree(New IntPtr(pv))
        End Sub
        ''' <summary>
        ''' Returns the address of an item ID list, or 0 when the dialog is cancelled.
        ''' SHGetPathFromIDList turns that address into a path, and CoTaskMemFree releases it
        ''' afterwards.
        ''' </summary>
        Public Function SHBrowseForFolder(ByRef lpBrowseInfo As BROWSEINFO) As Integer
            Return Shell32Api.SHBrowseForFolderA(lpBrowseInfo)
        End Function
        ''' <summary>
        ''' Returns 0 on success. fAnyOperationsAborted is set when the user cancels part of the
        ''' operation.
        ''' </summary>
        Public Function SHFileOperation(ByRef lpFileOp As SHFILEOPSTRUCT) As Integer
            Return Shell32Api.SHFileOperationA(lpFileOp)
        End Function
        ''' <summary>
        ''' pszPath should be a buffer of at least 260 characters before the call. The path ends at
        ''' its first null.
        ''' </summary>
        Public Function SHGetPathFromIDList(ByVal pidl As Integer, ByRef pszPath As String) As Integer
            Return Shell32Api.SHGetPathFromIDListA(New IntPtr(pidl), pszPath)
        End Function
        ''' <summary>
        ''' The IntPtr and Integer overloads differ only in how ppidl is held. With CSIDL_DRIVES or
        ''' CSIDL_BITBUCKET it returns that folder's item ID list.
        ''' </summary>
        Public Function SHGetSpecialFolderLocation(ByVal hwndOwner As Integer, ByVal nFolder As Integer, ByRef ppidl As IntPtr) As Integer
            Return Shell32Api.SHGetSpecialFolderLocation(hwndOwner, nFolder, ppidl)
        End Function
        Public Function SHGetSpecialFolderLocation(ByVal hwndOwner As Integer, ByVal nFolder As Integer, ByRef ppidl As Integer) As Integer
            Return Shell32Api.SHGetSpecialFolderLocation(hwndOwner, nFolder, ppidl)
        End Function
        ''' <summary>
        ''' A return value above 32 means success, and 32 or below is an error code. The IntPtr
        ''' overload narrows hwnd with CInt.
        ''' </summary>
        Public Function ShellExecute(ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
            Return Shell32Api.ShellExecuteA(hwnd, lpOperation, lpFile, lpParameters, lpDirectory, nShowCmd)
        End Function
        Public Function ShellExecute(ByVal hwnd As IntPtr, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
            Return Shell32Api.ShellExecuteA(CInt(hwnd), lpOperation, lpFile, lpParameters, lpDirectory, nShowCmd)
        End Function
        ''' <summary>
        ''' The network connection functions are reached through Shell32Api. lpPassword and
        ''' lpUserName may be Nothing to use the current credentials.
        ''' </summary>
        Public Function WNetAddConnection2(ByRef lpNetResource As NETRESOURCE, ByVal lpPassword As String, ByVal lpUserName As String, ByVal dwFlags As Integer) As Integer
            Return Shell32Api.WNetAddConnection2A(lpNetResource, lpPassword, lpUserName, dwFlags)
        End Function
        ''' <summary>
        ''' fForce non-zero drops the connection even when files are still open on it.
        ''' </summary>
        Public Function WNetCancelConnection(ByVal lpName As String, ByVal fForce As Integer) As Integer
            Return Shell32Api.WNetCancelConnectionA(lpName, fForce)
        End Function
#End Region

#Region "コールバック"
        ''' <summary>
        ''' SHBrowseForFolder のコールバック。ダイアログの初期化時に、lpData が指す文字列（ANSI、BROWSEINFO.lParam）の
        ''' フォルダを選択状態にする。
        ''' </summary>
        Public Function VBSHBrowseCallbackProc(ByVal hwnd As Integer, ByVal uMsg As Integer, ByVal lParam As Integer, ByVal lpData As Integer) As Integer
            ' Acts only when the dialog first opens, and only when a path address was supplied
            ' through BROWSEINFO.lParam. wParam 1 tells the dialog that lpData is a path string.
            If uMsg = BFFM_INITIALIZED AndAlso lpData <> 0 Then
                Call SendMessageInt(hwnd, BFFM_SETSELECTIONA, 1, lpData)
            End If
            ' Returns 0 for every message, which the dialog expects from this callback.
            Return 0
        End Function
#End Region

    End Module
End Namespace

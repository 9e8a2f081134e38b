' Passes image, catalog, TIFF, EXIF and window calls from the rest of the program to the
' albumjpegNET1, albumtif, albumpng and User32 members. Most wrappers pass every argument through
' unchanged and return the callee's result as is. Where a caller holds a RECTEx or PictureInfo,
' the wrapper splits it into separate scalar arguments in the order each callee expects. A few
' entry points are bound straight to albumjpegNET1.dll or albumtif.dll with Declare instead of
' going through a wrapper. Catalog writing passes a Handle from the WriteOpen calls to the Save
' and WriteClose calls, and TIFF page saving sits between TiffOpen and TiffClose. The rest of the
' module holds TreeView and edit-control message constants plus public fields shared across the
' program, with Option Strict Off allowing implicit narrowing and late binding throughout.
Option Strict Off
Option Explicit On

Imports System.Globalization.CultureInfo

Namespace FreePhotomasterPro.NET
Partial Module cDrawPicture
    ''' <summary>
    ''' EM_SETMARGINS is the Win32 edit-control message for margins; with EC_LEFTMARGIN (1) in
    ''' wParam it sets only the left margin, taken from the low word of lParam.
    ''' </summary>
    Public Const EM_SETMARGINS As Integer = &HD3
    Public Const EC_LEFTMARGIN As Integer = &H1

    ''' <summary>
    ''' Only the status code is the return value; the coordinate text comes back through the ByRef
    ''' strIDOKEIDO, so a caller must pass a variable, because a literal or expression would receive
    ''' it in a discarded temporary.
    ''' </summary>
    Public Function GetGPSIDOKEIDO(ByVal lpFileName As String, ByRef strIDOKEIDO As String) As Integer
        Return albumjpegNET1.GetGPSIDOKEIDOInfomation(lpFileName, strIDOKEIDO)
    End Function

    ''' <summary>
    ''' The bitmap handle, width, height, bit count and Orientation are ByRef so albumjpegNET1 can
    ''' hand them back alongside its status, while PicW, PicH and FlagUseExifPic are inputs only.
    ''' </summary>
    Public Function JPGPictureDraw(ByVal FileSTR As String, ByRef hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, ByVal FlagUseExifPic As Integer, ByRef bW As Integer, ByRef bH As Integer, ByRef bitCount As Integer, ByRef Orientation As Integer) As Integer
        Return albumjpegNET1.JPEGGetPicture(FileSTR, hBitmap, PicW, PicH, FlagUseExifPic, bW, bH, bitCount, Orientation)
    End Function
    Public Function GetTimeInfo(ByVal FileSTR As String, ByRef strTimeInfo As String) As Integer
        Return albumjpegNET1.GetPicTimeInfo(FileSTR, strTimeInfo)
    End Function
    Public Function GetTimeSizeInfo(ByVal FileSTR As String, ByRef strTime As String, ByRef nWidth As Integer, ByRef nHeight As Integer) As Integer
        Return albumjpegNET1.GetPicTimeSizeInfo(FileSTR, strTime, nWidth, nHeight)
    End Function
    ''' <summary>
    ''' Differs from GetJPGSize and GetGIFSize only in the member it forwards to; all three report
    ''' width and height through ByRef arguments and return the callee's status.
    ''' </summary>
    Public Function GetBitmapSize(ByVal FileSTR As String, ByRef nWidth As Integer, ByRef nHeight As Integer) As Integer
        Return albumjpegNET1.GetBitmapSize(FileSTR, nWidth, nHeight)
    End Function

    ''' <summary>
    ''' Bound directly to the DLL export rather than wrapped, so the IShellFolder goes through COM
    ''' interop marshaling as an interface pointer and the result arrives as a 32-bit Integer.
    ''' </summary>
    Public Declare Function PointerOfIShellFolder Lib "albumjpegNET1.dll" Alias "PointerOfIShellFolder" (ByVal isf As ShellDll.IShellFolder) As Integer
    Public Function PointerOfInteger(ByRef intVal As Integer) As Integer
        Return albumjpegNET1.PointerOfInteger(intVal)
    End Function
    Public Function PointerOfByte(ByRef intVal As Byte) As Integer
        Return albumjpegNET1.PointerOfByte(intVal)
    End Function

    ''' <summary>
    ''' Each PictureInfo field is passed as its own argument; Info is taken ByRef so that any field
    ''' the callee writes by reference lands in the caller's structure and not in a local copy of
    ''' it.
    ''' </summary>
    Public Function JPGInfo(ByVal FileSTR As String, ByVal OffSet As Integer, ByVal Mode As Integer, ByRef Info As cAPIFunctions.PictureInfo) As Integer
        Return albumjpegNET1.GetPicInfo(FileSTR, OffSet, Mode, Info.width, Info.height, Info.colorDepth, Info.x_dencity, Info.y_dencity, Info.quality)
    End Function

    Public Function GetExifInfo(ByVal FileSTR As String, ByRef strExif As String) As Integer
        Return albumjpegNET1.GetExifInfomation(FileSTR, strExif)
    End Function
    Public Function GetJPEGFileInfo(ByVal FileSTR As String, ByRef strJPEGFile As String) As Integer
        Return albumjpegNET1.GetJPEGFileInfomation(FileSTR, strJPEGFile)
    End Function

    Public Function ReadOpenCatalogFile(ByVal lpFileName As String, ByVal lpFolderPath As String) As Integer
        Return albumjpegNET1.ReadOpenCatalogFile(lpFileName, lpFolderPath)
    End Function
    ''' <summary>
    ''' A Declare with no Ansi, Unicode or Auto modifier marshals its String parameters as ANSI,
    ''' unlike the wrapped ReadOpenCatalogFile just above, whose marshaling is decided inside
    ''' albumjpegNET1.
    ''' </summary>
    Public Declare Function ReadOpenAlbumCatalogFile Lib "albumjpegNET1.dll" Alias "ReadOpenAlbumCatalogFile" (ByVal lpFileName As String, ByVal lpFolderPath As String) As Integer

    ''' <summary>
    ''' Takes no arguments, so whatever it releases can only be state that albumjpegNET1 kept from
    ''' earlier catalog calls.
    ''' </summary>
    Public Function CatalogFileUnMap() As Integer
        Return albumjpegNET1.CatalogFileUnMap()
    End Function

    ''' <summary>
    ''' Returns the thumbnail handle, its size and its bit count through ByRef arguments.
    ''' </summary>
    Public Function GetCatalogThumbNail(ByVal lpFileName As String, ByRef hBitmap As Integer, ByRef bW As Integer, ByRef bH As Integer, ByRef biCount As Integer) As Integer
        Return albumjpegNET1.GetCatalogThumbNail(lpFileName, hBitmap, bW, bH, biCount)
    End Function
    ''' <summary>
    ''' Declared directly against the DLL; unlike GetCatalogThumbNail it has no bit-count output, so
    ''' callers that need the depth must use the wrapped version.
    ''' </summary>
    Public Declare Function GetAlbumCatalogThumbNail Lib "albumjpegNET1.dll" Alias "GetAlbumCatalogThumbNail" (ByVal lpFileName As String, ByRef hBitmap As Integer, ByRef bW As Integer, ByRef bH As Integer) As Integer
    Public Function DeleteCatalogThumbNail(ByVal lpFileName As String, ByVal CatalogFilePath As String) As Integer
        Return albumjpegNET1.DeleteCatalogThumbNail(lpFileName, CatalogFilePath)
    End Function

    ''' <summary>
    ''' The buffer goes in by value and lpCatalogCallback must be a CatalogCallBackDelegate, the
    ''' only delegate type this wrapper accepts for the callee to invoke while it runs.
    ''' </summary>
    Public Function GetCatalogInfo(ByVal buf As String, ByVal lpCatalogCallback As CatalogCallBackDelegate) As Integer
        Return albumjpegNET1.GetCatalogInfo(buf, lpCatalogCallback)
    End Function

    ''' <summary>
    ''' Both paths pass straight through; the return value is the callee's status.
    ''' </summary>
    Public Function CatalogFileReWrite(ByVal CatalogFilePath As String, ByVal strFolderPath As String) As Integer
        Return albumjpegNET1.CatalogFileReWrite(CatalogFilePath, strFolderPath)
    End Function
    Public Function GetCatalogThumbInfo(ByVal CatalogFilePath As String, ByRef ThumbNum As Integer, ByRef bW As Integer, ByRef bH As Integer) As Integer
        Return albumjpegNET1.GetCatalogThumbInfo(CatalogFilePath, ThumbNum, bW, bH)
    End Function
    Public Function SaveThumbnail(ByVal pszFileName As String, ByVal hDC As Integer, ByVal hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, ByVal bitCount As Integer, ByVal bW As Integer, ByVal bH As Integer, ByVal Handle As Integer) As Integer
        Return albumjpegNET1.SaveThumbnail(pszFileName, hDC, hBitmap, PicW, PicH, bitCount, bW, bH, Handle)
    End Function
    ''' <summary>
    ''' Handle comes back ByRef here, while SaveThumbnail and WriteCloseCatalogFile each take a
    ''' Handle by value, which is how the open, per-image save and close calls of one catalog are
    ''' tied together.
    ''' </summary>
    Public Function WriteOpenCatalogFile(ByVal pszSaveFileName As String, ByVal pszFileName As String, ByVal ThumbNum As Integer, ByVal iWidth As Integer, ByVal iHeight As Integer, ByRef Handle As Integer) As Integer
        Return albumjpegNET1.WriteOpenCatalogFile(pszSaveFileName, pszFileName, ThumbNum, iWidth, iHeight, Handle)
    End Function
    Public Function WriteCloseCatalogFile(ByVal Handle As Integer) As Integer
        Return albumjpegNET1.WriteCloseCatalogFile(Handle)
    End Function
    ''' <summary>
    ''' Names its target by CatalogFilePath and pmstrPath instead of a Handle from
    ''' WriteOpenCatalogFile, and otherwise passes the same bitmap, device-context and size
    ''' arguments as SaveThumbnail.
    ''' </summary>
    Public Function SaveForAppendThumbnail(ByVal CatalogFilePath As String, ByVal pmstrPath As String, ByVal pszFileName As String, ByVal hDC As Integer, ByVal hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, ByVal bitCount As Integer, ByVal bW As Integer, ByVal bH As Integer) As Integer
        Return albumjpegNET1.SaveForAppendThumbnail(CatalogFilePath, pmstrPath, pszFileName, hDC, hBitmap, PicW, PicH, bitCount, bW, bH)
    End Function

    ''' <summary>
    ''' The list-catalog counterpart of SaveThumbnail: it records dimensions, a date string and a
    ''' file-size string for one file under the given Handle instead of pixel data.
    ''' </summary>
    Public Function SaveListData(ByVal pszFileName As String, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal strPicDate As String, ByVal strFileSize As String, ByVal Handle As Integer) As Integer
        Return albumjpegNET1.SaveListData(pszFileName, nWidth, nHeight, strPicDate, strFileSize, Handle)
    End Function
    ''' <summary>
    ''' Mirrors WriteOpenCatalogFile without the thumbnail width and height; the ByRef Handle is the
    ''' value SaveListData and WriteCloseCatalogListFile take.
    ''' </summary>
    Public Function WriteOpenCatalogListFile(ByVal pszSaveFileName As String, ByVal pszFileName As String, ByVal ThumbNum As Integer, ByRef Handle As Integer) As Integer
        Return albumjpegNET1.WriteOpenCatalogListFile(pszSaveFileName, pszFileName, ThumbNum, Handle)
    End Function
    Public Function WriteCloseCatalogListFile(ByVal Handle As Integer) As Integer
        Return albumjpegNET1.WriteCloseCatalogListFile(Handle)
    End Function
    ''' <summary>
    ''' Like SaveForAppendThumbnail, identifies the catalog by path and pmstrPath rather than by an
    ''' open Handle.
    ''' </summary>
    Public Function SaveForAppendListData(ByVal CatalogFilePath As String, ByVal pmstrPath As String, ByVal pszFileName As String, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal strPicDate As String, ByVal strFileSize As String) As Integer
        Return albumjpegNET1.SaveForAppendListData(CatalogFilePath, pmstrPath, pszFileName, nWidth, nHeight, strPicDate, strFileSize)
    End Function
    Public Function ReadOpenCatalogListFile(ByVal lpFileName As String, ByVal lpFolderPath As String) As Integer
        Return albumjpegNET1.ReadOpenCatalogListFile(lpFileName, lpFolderPath)
    End Function

    ''' <summary>
    ''' Every piece of list data comes back through the ByRef arguments; the return value is only
    ''' the callee's status.
    ''' </summary>
    Public Function GetListData(ByVal lpFileName As String, ByRef bW As Integer, ByRef bH As Integer, ByRef strTimeInfo As String, ByRef strFileSize As String) As Integer
        Return albumjpegNET1.GetListData(lpFileName, bW, bH, strTimeInfo, strFileSize)
    End Function

    Public Function GetCatalogListInfo(ByVal CatalogFilePath As String, ByRef ThumbNum As Integer) As Integer
        Return albumjpegNET1.GetCatalogListInfo(CatalogFilePath, ThumbNum)
    End Function
    ''' <summary>
    ''' Argument-free like CatalogFileUnMap, so it can act only on list-catalog state albumjpegNET1
    ''' holds from earlier calls.
    ''' </summary>
    Public Function CatalogListFileUnMap() As Integer
        Return albumjpegNET1.CatalogListFileUnMap()
    End Function
    ''' <summary>
    ''' SubSampling is converted with CInt, so the callee receives the enum's numeric value;
    ''' renumbering EnumSubSampling changes what is requested even if the member names stay the
    ''' same.
    ''' </summary>
    Public Function SaveBmpAsJpeg(ByVal pszFileName As String, ByVal hBitmap As Integer, ByVal pszCopyFileName As String, ByVal ResX As Integer, ByVal ResY As Integer, ByVal Quality As Integer, ByVal FlagSaveExifWithoutEdit As Boolean, ByVal FlagSaveExif As Boolean, ByVal FlagThumbnail As Boolean, ByVal SubSampling As cPublicVar.EnumSubSampling, ByVal Progression As Integer) As Integer
        Return albumjpegNET1.SaveBmpAsJpeg(pszFileName, hBitmap, pszCopyFileName, ResX, ResY, Quality, FlagSaveExifWithoutEdit, FlagSaveExif, FlagThumbnail, CInt(SubSampling), Progression)
    End Function
    ''' <summary>
    ''' A shorter save path than SaveBmpAsJpeg: one resolution, a quality and the subsampling, again
    ''' sent as the enum's integer value.
    ''' </summary>
    Public Function SaveJpeg(ByVal pszFileName As String, ByVal hBitmap As Integer, ByVal ResX As Integer, ByVal Quality As Integer, ByVal SubSampling As cPublicVar.EnumSubSampling) As Integer
        Return albumjpegNET1.SaveJpeg(pszFileName, hBitmap, ResX, Quality, CInt(SubSampling))
    End Function

    ''' <summary>
    ''' In a Declare, a ByRef String is marshaled as a pointer to an ANSI string pointer, so the
    ''' export receives the address of the converted string rather than the characters themselves.
    ''' </summary>
    Public Declare Function GetAnsiPtr Lib "albumjpegNET1.dll" Alias "GetAnsiPtr" (ByRef sString As String) As Integer

    Public Function DIBSectionAttachPalette(ByVal hBitmapSrc As Integer, ByVal hBitmapDest As Integer) As Integer
        Return albumjpegNET1.DIBSectionAttachPalette(hBitmapSrc, hBitmapDest)
    End Function

    ''' <summary>
    ''' page selects which page of the file becomes hBitmap; handle, width, height and bit count
    ''' return ByRef while flags goes in by value.
    ''' </summary>
    Public Function MakeTiffhBitmap(ByVal FileName As String, ByRef hBitmap As Integer, ByVal page As Integer, ByRef Width As Integer, ByRef Height As Integer, ByRef bitCount As Integer, ByVal flags As Integer) As Integer
        Return albumtif.MakeTiffhBitmap(FileName, hBitmap, page, Width, Height, bitCount, flags)
    End Function
    Public Function SaveAsTiff(ByVal FileName As String, ByVal hBitmap As Integer, ByVal Res As Integer, ByVal flags As Integer) As Integer
        Return albumtif.SaveAsTiff(FileName, hBitmap, Res, flags)
    End Function

    Public Function GetTiffPageNum(ByVal FileName As String) As Integer
        Return albumtif.GetTiffPageNum(FileName)
    End Function

    ''' <summary>
    ''' Same field-by-field unpacking of PictureInfo as JPGInfo, with the page number last instead
    ''' of an offset and mode first.
    ''' </summary>
    Public Function GetTiffPicInfo(ByVal FileName As String, ByRef Info As cAPIFunctions.PictureInfo, ByVal page As Integer) As Integer
        Return albumtif.GetTiffPicInfo(FileName, Info.width, Info.height, Info.colorDepth, Info.x_dencity, Info.y_dencity, Info.quality, page)
    End Function

    Public Function TiffOpen(ByVal FileName As String) As Integer
        Return albumtif.TiffOpen(FileName)
    End Function
    ''' <summary>
    ''' Takes no file name, so its target must come from state inside albumtif; TiffOpen and
    ''' TiffClose are the file-level calls in this module that bracket it.
    ''' </summary>
    Public Function SaveAsTiffByPage(ByVal hBitmap As Integer, ByVal page As Integer, ByVal Res As Integer, ByVal flags As Integer) As Integer
        Return albumtif.SaveAsTiffByPage(hBitmap, page, Res, flags)
    End Function
    Public Function TiffClose() As Integer
        Return albumtif.TiffClose()
    End Function

    ''' <summary>
    ''' Width and height are ByRef so the caller's size variables can be updated together with the
    ''' bitmap; Rotate180 and Rotate270 follow the same shape.
    ''' </summary>
    Public Function Rotate90(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
        Return albumtif.Rotate90(hBitmap, iWidth, iHeight)
    End Function
    Public Function Rotate180(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
        Return albumtif.Rotate180(hBitmap, iWidth, iHeight)
    End Function
    Public Function Rotate270(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
        Return albumtif.Rotate270(hBitmap, iWidth, iHeight)
    End Function

    Public Function CopyDIBSection(ByVal hBitmap As Integer) As Integer
        Return albumtif.CopyDIBSection(hBitmap)
    End Function

    ''' <summary>
    ''' Forwards to RotateAnyAngle, a differently named member, and passes the angle as Single, so a
    ''' Double angle from the caller is narrowed on the way in.
    ''' </summary>
    Public Function RotateAnyAngleEx(ByVal hBitmap As Integer, ByVal dAngle As Single, ByRef iWidth As Integer, ByRef iHight As Integer) As Integer
        Return albumtif.RotateAnyAngle(hBitmap, dAngle, iWidth, iHight)
    End Function

    ''' <summary>
    ''' Flips keep the same ByRef width/height shape as the rotations, with the parameter spelled
    ''' iHight.
    ''' </summary>
    Public Function FlipHorizontal(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHight As Integer) As Integer
        Return albumtif.FlipHorizontal(hBitmap, iWidth, iHight)
    End Function
    Public Function FlipVertical(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHight As Integer) As Integer
        Return albumtif.FlipVertical(hBitmap, iWidth, iHight)
    End Function

    ''' <summary>
    ''' RECTEx is split into left, top, right, bottom, placed between the adjustment value and the
    ''' point count; nCount and aPoint travel together as the point count and the first point passed
    ''' by reference, the same pairing IsPointInPolygon uses.
    ''' </summary>
    Public Function AdjustGamma(ByVal hBitmap As Integer, ByVal gamma As Double, ByVal rect As cAPIFunctions.RECTEx, ByVal nCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer
        Return albumtif.AdjustGamma(hBitmap, gamma, rect.intLeft, rect.intTop, rect.intRight, rect.intBottom, nCount, aPoint, channel)
    End Function
    Public Function AdjustBrightness(ByVal hBitmap As Integer, ByVal percentage As Double, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer
        Return albumtif.AdjustBrightness(hBitmap, percentage, rect.intLeft, rect.intTop, rect.intRight, rect.intBottom, PtCount, aPoint, channel)
    End Function
    Public Function AdjustContrast(ByVal hBitmap As Integer, ByVal percentage As Double, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer
        Return albumtif.AdjustContrast(hBitmap, percentage, rect.intLeft, rect.intTop, rect.intRight, rect.intBottom, PtCount, aPoint, channel)
    End Function

    Public Function GetItemIdListFromPath(ByVal strPath As String) As IntPtr
        Return albumtif.GetItemIdListFromPath(strPath)
    End Function
    Public Function IsEqualItemID(ByVal pID1 As IntPtr, ByVal pID2 As IntPtr) As Integer
        Return albumtif.IsEqualItemID(pID1, pID2)
    End Function

    ''' <summary>
    ''' pointTarget and the first polygon point are both ByRef, with uiCountPoint giving how many
    ''' points the polygon has.
    ''' </summary>
    Public Function IsPointInPolygon(ByRef pointTarget As Point, ByVal uiCountPoint As Integer, ByRef aPoint As Point) As Integer
        Return albumtif.IsPointInPolygon(pointTarget, uiCountPoint, aPoint)
    End Function
    ''' <summary>
    ''' Takes the four edges as separate integers rather than a RECTEx, so no unpacking happens
    ''' here.
    ''' </summary>
    Public Function CutBitmap(ByVal hBitmapSrc As Integer, ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer) As Integer
        Return albumtif.CutBitmap(hBitmapSrc, left, top, right, bottom)
    End Function
    ''' <summary>
    ''' Bound directly to albumtif.dll; lParam is a 32-bit Integer and the result is returned
    ''' without interpretation.
    ''' </summary>
    Public Declare Function Gethdr Lib "albumtif.dll" Alias "Gethdr" (ByVal lParam As Integer) As Integer
    ''' <summary>
    ''' hist is an array, so passing it ByVal hands over a reference to the caller's array rather
    ''' than a new one, which is how histogram counts can reach the caller.
    ''' </summary>
    Public Function GetHistogram(ByVal hBitmap As Integer, ByVal hist() As UInteger, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer
        Return albumtif.GetHistogram(hBitmap, hist, rect.intLeft, rect.intTop, rect.intRight, rect.intBottom, PtCount, aPoint, channel)
    End Function

    ''' <summary>
    ''' LowerLevel and UpperLevel come before the unpacked rectangle, matching the callee's argument
    ''' order.
    ''' </summary>
    Public Function AdjustLinearContrast(ByVal hBitmap As Integer, ByVal LowerLevel As Integer, ByVal UpperLevel As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer
        Return albumtif.AdjustLinearContrast(hBitmap, LowerLevel, UpperLevel, rect.intLeft, rect.intTop, rect.intRight, rect.intBottom, PtCount, aPoint, channel)
    End Function
    Public Function HistEqualize(ByVal hBitmap As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer
        Return albumtif.HistEqualize(hBitmap, rect.intLeft, rect.intTop, rect.intRight, rect.intBottom, PtCount, aPoint, channel)
    End Function
    ''' <summary>
    ''' Zm is an extra integer inserted between the gamma and the rectangle; PartialAdjustBrightness
    ''' uses the same layout with a percentage.
    ''' </summary>
    Public Function PartialAdjustGamma(ByVal hBitmap As Integer, ByVal gamma As Double, ByVal Zm As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer
        Return albumtif.PartialAdjustGamma(hBitmap, gamma, Zm, rect.intLeft, rect.intTop, rect.intRight, rect.intBottom, PtCount, aPoint, channel)
    End Function

    Public Function ManualGammaCorrect(ByVal hBitmap As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer,
                                                                                               ByRef aPoint As Point, ByVal n1 As Integer, ByVal n2 As Integer,
                                                                                               ByVal p1 As Double, ByVal p2 As Double, ByVal gamma1 As Double,
                                                                                               ByVal gamma2 As Double, ByVal gamma3 As Double, ByVal range1 As Integer,
                                                                                               ByVal range2 As Integer, ByVal range3 As Integer, ByVal contrast As Integer,
                                                                                               ByVal brightness As Integer, ByVal channel As Integer) As Integer
        ' The callee's order differs from this wrapper's signature: the rectangle edges go right
        ' after hBitmap, then PtCount and aPoint, then the curve parameters in their declared
        ' order, so adding a parameter means changing both lists in step.
        Return albumtif.ManualGammaCorrect(hBitmap, rect.intLeft, rect.intTop, rect.intRight, rect.intBottom, PtCount, aPoint, n1, n2, p1, p2, gamma1, gamma2, gamma3, range1, range2, range3, contrast, brightness, channel)
    End Function
    Public Function ManualBrightnessCorrect(ByVal hBitmap As Integer, ByVal rect As cAPIFunctions.RECTEx,
                                                                                               ByVal PtCount As Integer, ByRef aPoint As Point, ByVal n1 As Integer,
                                                                                               ByVal n2 As Integer, ByVal p1 As Double, ByVal p2 As Double,
                                                                                               ByVal percentage1 As Double, ByVal percentage2 As Double, ByVal percentage3 As Double,
                                                                                               ByVal range1 As Integer, ByVal range2 As Integer, ByVal range3 As Integer,
                                                                                               ByVal contrast As Integer, ByVal brightness As Integer, ByVal channel As Integer) As Integer
        ' Same reordering as ManualGammaCorrect, with three percentages in place of the three
        ' gammas.
        Return albumtif.ManualBrightnessCorrect(hBitmap, rect.intLeft, rect.intTop, rect.intRight, rect.intBottom, PtCount, aPoint, n1, n2, p1, p2, percentage1, percentage2, percentage3, range1, range2, range3, contrast, brightness, channel)
    End Function

    Public Function PartialAdjustBrightness(ByVal hBitmap As Integer, ByVal percentage As Double, ByVal Zm As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer
        Return albumtif.PartialAdjustBrightness(hBitmap, percentage, Zm, rect.intLeft, rect.intTop, rect.intRight, rect.intBottom, PtCount, aPoint, channel)
    End Function

    ''' <summary>
    ''' Neither AutoLevelCorrect nor AutoContrastCorrect takes a channel, unlike the manual
    ''' adjustments.
    ''' </summary>
    Public Function AutoLevelCorrect(ByVal hBitmap As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point) As Integer
        Return albumtif.AutoLevelCorrect(hBitmap, rect.intLeft, rect.intTop, rect.intRight, rect.intBottom, PtCount, aPoint)
    End Function

    Public Function AutoContrastCorrect(ByVal hBitmap As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point) As Integer
        Return albumtif.AutoContrastCorrect(hBitmap, rect.intLeft, rect.intTop, rect.intRight, rect.intBottom, PtCount, aPoint)
    End Function

    ''' <summary>
    ''' lpFunc must be frmUnSharpMaskSetting.ProgressCountDelegate; the filters below each demand
    ''' their own form's delegate type, so a caller must build the one matching the wrapper it
    ''' calls.
    ''' </summary>
    Public Function UnSharpMaskEasy(ByVal hBitmap As Integer, ByVal nAmount As Integer, ByVal nThreshold As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal lpFunc As frmUnSharpMaskSetting.ProgressCountDelegate) As Integer
        Return albumtif.UnSharpMaskEasy(hBitmap, nAmount, nThreshold, rect.intLeft, rect.intTop, rect.intRight, rect.intBottom, PtCount, aPoint, lpFunc)
    End Function

    Public Function EffectByConvolution(ByVal hBitmap As Integer, ByVal EnumType As cPublicVar.CONVOLUTION_TYPE, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal lpFunc As CommentInfo.ProgressCountDelegate) As Integer
        ' EnumType.ToString() passes the enum member's name, not its value, so renaming a
        ' CONVOLUTION_TYPE member changes the string the callee receives.
        Return albumtif.EffectByConvolution(hBitmap, EnumType.ToString(), rect.intLeft, rect.intTop, rect.intRight, rect.intBottom, PtCount, aPoint, lpFunc)
    End Function

    Public Function MakeGaussianBlur(ByVal hBitmap As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal zone As Integer, ByVal lpFunc As frmBlur.ProgressCountDelegate) As Integer
        ' Works on the rectangle only, with no point count or point list, and takes zone and a
        ' frmBlur progress delegate.
        Return albumtif.MakeGaussianBlur(hBitmap, rect.intLeft, rect.intTop, rect.intRight, rect.intBottom, zone, lpFunc)
    End Function

    Public Function MedianFilter(ByVal hBitmap As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal lpFunc As CommentInfo.ProgressCountDelegate) As Integer
        ' Uses the same CommentInfo progress delegate type as EffectByConvolution.
        Return albumtif.MedianFilter(hBitmap, rect.intLeft, rect.intTop, rect.intRight, rect.intBottom, PtCount, aPoint, lpFunc)
    End Function
    Public Function ManualOverExposureCorrect(ByVal hBitmap As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal n1 As Integer,
                                                                                                      ByVal n2 As Integer, ByVal n3 As Integer, ByVal p1 As Double, ByVal p2 As Double,
                                                                                                      ByRef A1 As Integer, ByRef A2 As Integer, ByRef A3 As Integer, ByRef A4 As Integer, ByVal channel As Integer) As Integer
        ' No polygon points here; A1 to A4 are ByRef so any values the callee writes into them
        ' reach the caller, while n1 to n3, p1, p2 and channel are inputs.
        Return albumtif.ManualOverExposureCorrect(hBitmap, rect.intLeft, rect.intTop, rect.intRight, rect.intBottom, n1, n2, n3, p1, p2, A1, A2, A3, A4, channel)
    End Function


    Public Function AdjustColorBalance(ByVal hBitmap As Integer, ByVal GammaRed As Double, ByVal GammaGreen As Double,
                                                                                              ByVal GammaBlue As Double, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point) As Integer
        ' One gamma per color channel and no channel argument, since all three colors are given at
        ' once.
        Return albumtif.AdjustColorBalance(hBitmap, GammaRed, GammaGreen, GammaBlue, rect.intLeft, rect.intTop, rect.intRight, rect.intBottom, PtCount, aPoint)
    End Function


    Public Function AdjustHLSBalance(ByVal hBitmap As Integer, ByVal tmpHueValue As Integer, ByVal tmpSatValue As Integer,
                                                                                          ByVal tmpLightValue As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer,
                                                                                          ByRef aPoint As Point, ByVal channel As Integer, ByVal lpFunc As frmHLSSetting.ProgressCountDelegate) As Integer
        ' Hue, saturation and lightness go in as integers, followed by the unpacked rectangle, the
        ' region points, the channel and a frmHLSSetting progress delegate.
        Return albumtif.AdjustHLSBalance(hBitmap, tmpHueValue, tmpSatValue, tmpLightValue, rect.intLeft, rect.intTop, rect.intRight, rect.intBottom, PtCount, aPoint, channel, lpFunc)
    End Function


    Public Function ApplySameHLSColor(ByVal hBitmap As Integer, ByVal tmpHueValue As Integer, ByVal tmpSatValue As Integer,
                                                                                            ByVal tmpLightValue As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer,
                                                                                            ByRef aPoint As Point, ByVal lpFunc As frmHLSSetting.ProgressCountDelegate) As Integer
        ' Same arguments as AdjustHLSBalance minus the channel.
        Return albumtif.ApplySameHLSColor(hBitmap, tmpHueValue, tmpSatValue, tmpLightValue, rect.intLeft, rect.intTop, rect.intRight, rect.intBottom, PtCount, aPoint, lpFunc)
    End Function


    ''' <summary>
    ''' Bit count, color flag and palette pointer all return ByRef; the pointer value is the kind
    ''' FreePallet accepts.
    ''' </summary>
    Public Function GetBppPallet(ByVal hBitmap As Integer, ByRef bitCount As Integer, ByRef FlagColor As Boolean, ByRef lpPallet As Integer) As Integer
        Return albumtif.GetBppPallet(hBitmap, bitCount, FlagColor, lpPallet)
    End Function
    Public Function FreePallet(ByVal lpPallet As Integer) As Integer
        Return albumtif.FreePallet(lpPallet)
    End Function
    Public Function CopyMemoryUpSideDown(ByVal lpDest As Integer, ByVal lpSrc As Integer, ByVal lengthDest As Integer, ByVal lengthSrc As Integer, ByVal height As Integer) As Integer
        ' Addresses travel as 32-bit Integer values; destination and source lengths are separate
        ' arguments alongside the row count.
        Return albumtif.CopyMemoryUpSideDown(lpDest, lpSrc, lengthDest, lengthSrc, height)
    End Function

    ''' <summary>
    ''' Bound directly to albumtif.dll; Boolean arguments in a Declare are marshaled by default as
    ''' 4-byte Win32 BOOL values, and hChild is ByRef.
    ''' </summary>
    Public Declare Function SetTreeViewlParamAndImage Lib "albumtif.dll" Alias "SetTreeViewlParamAndImage" (ByVal hWnd As Integer, ByVal hParent As Integer, ByRef hChild As Integer, ByVal pidlfq As IntPtr, ByVal pidlrel As IntPtr, ByVal FlaglParam As Boolean, ByVal FlagImage As Boolean) As Integer

    'Mozaic
    Public Function MozaicProc(ByVal hBitmap As Integer, ByVal size As Integer, ByVal rect As cAPIFunctions.RECTEx) As Integer
        ' Only the block size and the unpacked rectangle are passed; there is no point list and no
        ' progress callback.
        Return albumtif.MozaicProc(hBitmap, size, rect.intLeft, rect.intTop, rect.intRight, rect.intBottom)
    End Function

    ''' <summary>
    ''' Takes two pixel addresses with their own lengths and bit counts plus one shared width and
    ''' height, and returns a Boolean.
    ''' </summary>
    Public Function IsSameClipBoardPic(ByVal lppPixel1 As Integer, ByVal lppPixel2 As Integer, ByVal length1 As Integer, ByVal length2 As Integer, ByVal bitCount1 As Integer, ByVal bitCount2 As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer) As Boolean
        Return albumtif.IsSameClipBoardPic(lppPixel1, lppPixel2, length1, length2, bitCount1, bitCount2, nWidth, nHeight)
    End Function
    ''' <summary>
    ''' Takes no arguments and is bound straight to the albumtif.dll export.
    ''' </summary>
    Public Declare Function F5DeskTop Lib "albumtif.dll" Alias "F5DeskTop" () As Integer

    'PNG
    Public Function PNGInfo(ByVal FileSTR As String, ByVal OffSet As Integer, ByVal Mode As Integer, ByRef Info As cAPIFunctions.PictureInfo) As Integer
        ' Same PictureInfo unpacking as JPGInfo, routed to albumpng instead.
        Return albumpng.GetPNGInfo(FileSTR, OffSet, Mode, Info.width, Info.height, Info.colorDepth, Info.x_dencity, Info.y_dencity, Info.quality)
    End Function

    Public Function GetGIFSize(ByVal FileSTR As String, ByRef nWidth As Integer, ByRef nHeight As Integer) As Integer
        Return albumpng.GetGIFSize(FileSTR, nWidth, nHeight)
    End Function


    'JPEG
    Public Function GetJPGSize(ByVal FileSTR As String, ByRef nWidth As Integer, ByRef nHeight As Integer) As Integer
        ' Forwards to GetPicSizeInfo, a differently named albumjpegNET1 member.
        Return albumjpegNET1.GetPicSizeInfo(FileSTR, nWidth, nHeight)
    End Function

    ''' <summary>
    ''' Overloaded by argument count: this form returns the callee's result directly, while the
    ''' two-argument form below forwards to GetOrientation and returns the value through ByRef
    ''' Orientation.
    ''' </summary>
    Public Function GetJPEGOrientation(ByVal FileSTR As String) As Integer
        Return albumjpegNET1.GetJPEGOrientation(FileSTR)
    End Function


    ''' <summary>
    ''' gpsdata is ByRef and passed through unchanged; source and output file names are separate
    ''' parameters.
    ''' </summary>
    Public Function AddExifGPS(ByVal srcFileSTR As String, ByVal outFileSTR As String, ByRef gpsdata As cPublicVar.GPSDATA) As Integer
        Return albumjpegNET1.AddExifGPS(srcFileSTR, outFileSTR, gpsdata)
    End Function
    Public Function RemoveExifGPS(ByVal srcFileSTR As String, ByVal outFileSTR As String) As Integer
        Return albumjpegNET1.RemoveExifGPS(srcFileSTR, outFileSTR)
    End Function
    Public Function HasExifGPSInfo(ByVal FileSTR As String) As Integer
        Return albumjpegNET1.HasExifGPSInfo(FileSTR)
    End Function

    Public Function GetJPEGOrientation(ByVal FileSTR As String, ByRef Orientation As Integer) As Integer
        Return albumjpegNET1.GetOrientation(FileSTR, Orientation)
    End Function


    ''' <summary>
    ''' The EXIF thumbnail wrappers return Boolean rather than an integer status.
    ''' </summary>
    Public Function IsExifThumbnailExist(ByVal FileSTR As String) As Boolean
        Return albumjpegNET1.IsExifThumbnailExist(FileSTR)
    End Function

    Public Function AddExifThumbnail(ByVal SrcFileSTR As String, ByVal DestFileSTR As String, ByVal ThumbnailFileSTR As String) As Boolean
        Return albumjpegNET1.AddExifThumbnail(SrcFileSTR, DestFileSTR, ThumbnailFileSTR)
    End Function
    Public Function RemoveExifThumbnail(ByVal SrcFileSTR As String, ByVal DestFileSTR As String) As Boolean
        Return albumjpegNET1.RemoveExifThumbnail(SrcFileSTR, DestFileSTR)
    End Function

    ''' <summary>
    ''' Both strings are ByRef, so the callee sees them by reference rather than as plain inputs.
    ''' </summary>
    Public Function FindWindowEx(ByVal hWnd As IntPtr, ByVal hwndChildAfter As IntPtr, ByRef lpszClass As String, ByRef lpszWindow As String) As IntPtr
        Return User32.FindWindowEx(hWnd, hwndChildAfter, lpszClass, lpszWindow)
    End Function
    Public Function GetWindowRect(ByVal hWnd As IntPtr, ByRef lpRect As cAPIFunctions.RECTEx) As Boolean
        ' lpRect is ByRef so that edges written through the four unpacked fields end up in the
        ' caller's RECTEx.
        Return User32.GetWindowRect(hWnd, lpRect.intLeft, lpRect.intTop, lpRect.intRight, lpRect.intBottom)
    End Function


    Private Const NewAlbumTempFolderMSG As String = "下位バージョンの初期設定ファイルを読み込みましたので、新規に既定の一時フォルダを作成します。"
    Public Const m_GroupTitleFormatSettingFileName As String = "GroupTitleFormatSetting.ini"
    Public Const strDummyFileName As String = "photomasterphotomaster"

    Public Const m_InValidPointLeft As Integer = -100000
    Public Const m_inValidPointTop As Integer = -100000

    ''' <summary>
    ''' Module fields are shared: every part of the program that reads or writes them sees the same
    ''' values for the life of the process.
    ''' </summary>
    Public m_FlagFolder As Boolean
    Public m_ProgressBarFrom As cDrawPicture.ProgressBarFrom
    Public m_DeskTopFolderName As String
    Public m_CatalogInfoCallFrom As cAPIFunctions.CallFromWhere
    Public m_CatalogFileValidTimeIndex As Integer

    Public mstrPath As String
    Public m_strNodePath As String

    Private strExifInfo As String
    ''' <summary>
    ''' Starts as DialogResult.None, the enum's zero value, until something assigns it.
    ''' </summary>
    Public m_ReturnDialog As System.Windows.Forms.DialogResult
    ''' <summary>
    ''' These arrays are Nothing until ReDim or an assignment sizes them, and UBound or a For Each
    ''' on them before then throws.
    ''' </summary>
    Public strMyFile() As String
    Public strRecycleBinFile() As String
    Public m_FlagFolderSelectedByCode As Boolean
    Public m_FlagBootFromPhotomaster As Boolean
    Public m_strRecycleBinFile() As String
    Public m_BootFilePath As String

    Private FlagParentFolderFound As Boolean
    ''' <summary>
    ''' Also Nothing until sized, like the string arrays above.
    ''' </summary>
    Public hItemArray() As IntPtr


    Public m_HelpFilePath As String
    Public m_strData As String()

    ''' <summary>
    ''' Starts at 0 until assigned.
    ''' </summary>
    Public m_LastBP0 As Single

    ''' <summary>
    ''' TreeView messages are TV_FIRST plus an offset; Int16 plus an Integer literal yields Integer,
    ''' so for example TVM_GETNEXTITEM is &amp;H1100 + 10 = &amp;H110A.
    ''' </summary>
    Public Const TV_FIRST As Int16 = &H1100
    Public Const TVM_SETIMAGELIST As Integer = (TV_FIRST + 9)
    Public Const TVM_GETNEXTITEM As Integer = (TV_FIRST + 10)
    Public Const TVM_GETITEM As Integer = (TV_FIRST + 12)
    Public Const TVM_SETITEM As Integer = (TV_FIRST + 13)
    Public Const TVM_HITTEST As Integer = (TV_FIRST + 17)
    Public Const TVM_SORTCHILDRENCB As Integer = (TV_FIRST + 21)
    Public Const TVM_SETBKCOLOR As Integer = (TV_FIRST + 29)
    ''' <summary>
    ''' Offset 4 is the smallest here though it is listed last, giving &amp;H1104.
    ''' </summary>
    Public Const TVM_GETITEMRECT As Integer = (TV_FIRST + 4)
    ''' <summary>
    ''' Passed as wParam with TVM_SETIMAGELIST to select the normal image list.
    ''' </summary>
    Public Const TVSIL_NORMAL As Int16 = 0
    ''' <summary>
    ''' The TVGN codes are wParam values for TVM_GETNEXTITEM; for example TVGN_CHILD (4) with a
    ''' parent item handle in lParam asks for that item's first child.
    ''' </summary>
    Public Const TVGN_ROOT As Int16 = 0
    Public Const TVGN_NEXT As Int16 = 1
    Public Const TVGN_PREVIOUS As Int16 = 2
    Public Const TVGN_CHILD As Int16 = 4
    ''' <summary>
    ''' TVGN_PARENT is 3 even though it is listed after TVGN_CHILD's 4.
    ''' </summary>
    Public Const TVGN_PARENT As Int16 = 3
    Public Const TVGN_CARET As Int16 = 9

End Module

End Namespace

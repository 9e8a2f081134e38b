Option Strict Off
Option Explicit On

Imports System.Globalization.CultureInfo

Namespace FreePhotomasterPro.NET
Partial Module cDrawPicture
    ''' <summary>
    ''' EM_SETMARGINS (0xD3) is the Win32 edit-control message for setting margins. With
    ''' EC_LEFTMARGIN in wParam, only the low word of lParam is read, as the new left margin in
    ''' pixels.
    ''' </summary>
    Public Const EM_SETMARGINS As Integer = &HD3
    Public Const EC_LEFTMARGIN As Integer = &H1

    ''' <summary>
    ''' Declare without a charset modifier marshals strings as ANSI. Any path with characters
    ''' outside the system code page reaches the DLL altered. ByRef lets the DLL hand back a new
    ''' string for strIDOKEIDO.
    ''' </summary>
    Public Declare Function GetGPSIDOKEIDO Lib "albumjpegNET1.dll" Alias "GetGPSIDOKEIDOInfomation" (ByVal lpFileName As String, ByRef strIDOKEIDO As String) As Integer

    ''' <summary>
    ''' Bitmap handles and pointers in these declarations are 32-bit Integer, so they hold only when
    ''' the process runs as 32-bit. The ByRef arguments are outputs filled by the DLL.
    ''' </summary>
    Public Declare Function JPGPictureDraw Lib "albumjpegNET1.dll" Alias "JPEGGetPicture" (ByVal FileSTR As String, ByRef hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, ByVal FlagUseExifPic As Integer, ByRef bW As Integer, ByRef bH As Integer, ByRef bitCount As Integer, ByRef Orientation As Integer) As Integer
    Public Declare Function GetTimeInfo Lib "albumjpegNET1.dll" Alias "GetPicTimeInfo" (ByVal FileSTR As String, ByRef strTimeInfo As String) As Integer
    Public Declare Function GetTimeSizeInfo Lib "albumjpegNET1.dll" Alias "GetPicTimeSizeInfo" (ByVal FileSTR As String, ByRef strTime As String, ByRef nWidth As Integer, ByRef nHeight As Integer) As Integer
    Public Declare Function GetBitmapSize Lib "albumjpegNET1.dll" Alias "GetBitmapSize" (ByVal FileSTR As String, ByRef nWidth As Integer, ByRef nHeight As Integer) As Integer

    ''' <summary>
    ''' The interface pointer comes back as a 32-bit Integer, under the same 32-bit process rule as
    ''' the bitmap handles.
    ''' </summary>
    Public Declare Function PointerOfIShellFolder Lib "albumjpegNET1.dll" Alias "PointerOfIShellFolder" (ByVal isf As ShellDll.IShellFolder) As Integer
    Public Declare Function PointerOfInteger Lib "albumjpegNET1.dll" Alias "PointerOfInteger" (ByRef intVal As Integer) As Integer
    Public Declare Function PointerOfByte Lib "albumjpegNET1.dll" Alias "PointerOfByte" (ByRef intVal As Byte) As Integer

    ''' <summary>
    ''' PictureInfo is passed by reference to native code, so its field order and sizes must match
    ''' what the DLL writes into it.
    ''' </summary>
    Public Declare Function JPGInfo Lib "albumjpegNET1.dll" Alias "GetPicInfo" (ByVal FileSTR As String, ByVal OffSet As Integer, ByVal Mode As Integer, ByRef Info As cAPIFunctions.PictureInfo) As Integer

    Public Declare Function GetExifInfo Lib "albumjpegNET1.dll" Alias "GetExifInfomation" (ByVal FileSTR As String, ByRef strExif As String) As Integer
    Public Declare Function GetJPEGFileInfo Lib "albumjpegNET1.dll" Alias "GetJPEGFileInfomation" (ByVal FileSTR As String, ByRef strJPEGFile As String) As Integer

    Public Declare Function ReadOpenCatalogFile Lib "albumjpegNET1.dll" Alias "ReadOpenCatalogFile" (ByVal lpFileName As String, ByVal lpFolderPath As String) As Integer
    Public Declare Function ReadOpenAlbumCatalogFile Lib "albumjpegNET1.dll" Alias "ReadOpenAlbumCatalogFile" (ByVal lpFileName As String, ByVal lpFolderPath As String) As Integer

    ''' <summary>
    ''' Takes no handle, so it has no way to name which catalog it releases. It acts on state kept
    ''' inside the DLL by the ReadOpen calls.
    ''' </summary>
    Public Declare Function CatalogFileUnMap Lib "albumjpegNET1.dll" Alias "CatalogFileUnMap" () As Integer

    Public Declare Function GetCatalogThumbNail Lib "albumjpegNET1.dll" Alias "GetCatalogThumbNail" (ByVal lpFileName As String, ByRef hBitmap As Integer, ByRef bW As Integer, ByRef bH As Integer, ByRef biCount As Integer) As Integer
    Public Declare Function GetAlbumCatalogThumbNail Lib "albumjpegNET1.dll" Alias "GetAlbumCatalogThumbNail" (ByVal lpFileName As String, ByRef hBitmap As Integer, ByRef bW As Integer, ByRef bH As Integer) As Integer
    Public Declare Function DeleteCatalogThumbNail Lib "albumjpegNET1.dll" Alias "DeleteCatalogThumbNail" (ByVal lpFileName As String, ByVal CatalogFilePath As String) As Integer

    ''' <summary>
    ''' The delegate is kept alive by the marshaler only for the length of this call. If the DLL
    ''' keeps the pointer and calls it later, the caller must hold a reference to the delegate for
    ''' that time.
    ''' </summary>
    Public Declare Function GetCatalogInfo Lib "albumjpegNET1.dll" Alias "GetCatalogInfo" (ByVal buf As String, ByVal lpCatalogCallback As CatalogCallBackDelegate) As Integer

    Public Declare Function CatalogFileReWrite Lib "albumjpegNET1.dll" Alias "CatalogFileReWrite" (ByVal CatalogFilePath As String, ByVal strFolderPath As String) As Integer
    Public Declare Function GetCatalogThumbInfo Lib "albumjpegNET1.dll" Alias "GetCatalogThumbInfo" (ByVal CatalogFilePath As String, ByRef ThumbNum As Integer, ByRef bW As Integer, ByRef bH As Integer) As Integer
    Public Declare Function SaveThumbnail Lib "albumjpegNET1.dll" Alias "SaveThumbnail" (ByVal pszFileName As String, ByVal hDC As Integer, ByVal hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, ByVal bitCount As Integer, ByVal bW As Integer, ByVal bH As Integer, ByVal Handle As Integer) As Integer
    ''' <summary>
    ''' The Handle returned here is the one SaveThumbnail takes and WriteCloseCatalogFile ends. The
    ''' order is open, save each thumbnail, then close.
    ''' </summary>
    Public Declare Function WriteOpenCatalogFile Lib "albumjpegNET1.dll" Alias "WriteOpenCatalogFile" (ByVal pszSaveFileName As String, ByVal pszFileName As String, ByVal ThumbNum As Integer, ByVal iWidth As Integer, ByVal iHeight As Integer, ByRef Handle As Integer) As Integer
    Public Declare Function WriteCloseCatalogFile Lib "albumjpegNET1.dll" Alias "WriteCloseCatalogFile" (ByVal Handle As Integer) As Integer
    Public Declare Function SaveForAppendThumbnail Lib "albumjpegNET1.dll" Alias "SaveForAppendThumbnail" (ByVal CatalogFilePath As String, ByVal pmstrPath As String, ByVal pszFileName As String, ByVal hDC As Integer, ByVal hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, ByVal bitCount As Integer, ByVal bW As Integer, ByVal bH As Integer) As Integer

    Public Declare Function SaveListData Lib "albumjpegNET1.dll" Alias "SaveListData" (ByVal pszFileName As String, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal strPicDate As String, ByVal strFileSize As String, ByVal Handle As Integer) As Integer
    ''' <summary>
    ''' Same pattern for the list catalog. The Handle from here goes to SaveListData and then to
    ''' WriteCloseCatalogListFile.
    ''' </summary>
    Public Declare Function WriteOpenCatalogListFile Lib "albumjpegNET1.dll" Alias "WriteOpenCatalogListFile" (ByVal pszSaveFileName As String, ByVal pszFileName As String, ByVal ThumbNum As Integer, ByRef Handle As Integer) As Integer
    Public Declare Function WriteCloseCatalogListFile Lib "albumjpegNET1.dll" Alias "WriteCloseCatalogListFile" (ByVal Handle As Integer) As Integer
    Public Declare Function SaveForAppendListData Lib "albumjpegNET1.dll" Alias "SaveForAppendListData" (ByVal CatalogFilePath As String, ByVal pmstrPath As String, ByVal pszFileName As String, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal strPicDate As String, ByVal strFileSize As String) As Integer
    Public Declare Function ReadOpenCatalogListFile Lib "albumjpegNET1.dll" Alias "ReadOpenCatalogListFile" (ByVal lpFileName As String, ByVal lpFolderPath As String) As Integer

    Public Declare Function GetListData Lib "albumjpegNET1.dll" Alias "GetListData" (ByVal lpFileName As String, ByRef bW As Integer, ByRef bH As Integer, ByRef strTimeInfo As String, ByRef strFileSize As String) As Integer

    Public Declare Function GetCatalogListInfo Lib "albumjpegNET1.dll" Alias "GetCatalogListInfo" (ByVal CatalogFilePath As String, ByRef ThumbNum As Integer) As Integer
    Public Declare Function CatalogListFileUnMap Lib "albumjpegNET1.dll" Alias "CatalogListFileUnMap" () As Integer
    ''' <summary>
    ''' Boolean arguments marshal as 4-byte Win32 BOOL by default, and the enum goes as its
    ''' underlying integer.
    ''' </summary>
    Public Declare Function SaveBmpAsJpeg Lib "albumjpegNET1.dll" Alias "SaveBmpAsJpeg" (ByVal pszFileName As String, ByVal hBitmap As Integer, ByVal pszCopyFileName As String, ByVal ResX As Integer, ByVal ResY As Integer, ByVal Quality As Integer, ByVal FlagSaveExifWithoutEdit As Boolean, ByVal FlagSaveExif As Boolean, ByVal FlagThumbnail As Boolean, ByVal SubSampling As cPublicVar.EnumSubSampling, ByVal Progression As Integer) As Integer
    Public Declare Function SaveJpeg Lib "albumjpegNET1.dll" Alias "SaveJpeg" (ByVal pszFileName As String, ByVal hBitmap As Integer, ByVal ResX As Integer, ByVal Quality As Integer, ByVal SubSampling As cPublicVar.EnumSubSampling) As Integer

    Public Declare Function GetAnsiPtr Lib "albumjpegNET1.dll" Alias "GetAnsiPtr" (ByRef sString As String) As Integer

    Public Declare Function DIBSectionAttachPalette Lib "albumjpegNET1.dll" Alias "DIBSectionAttachPalette" (ByVal hBitmapSrc As Integer, ByVal hBitmapDest As Integer) As Integer

    Public Declare Function MakeTiffhBitmap Lib "albumtif.dll" Alias "MakeTiffhBitmap" (ByVal FileName As String, ByRef hBitmap As Integer, ByVal page As Integer, ByRef Width As Integer, ByRef Height As Integer, ByRef bitCount As Integer, ByVal flags As Integer) As Integer
    Public Declare Function SaveAsTiff Lib "albumtif.dll" Alias "SaveAsTiff" (ByVal FileName As String, ByVal hBitmap As Integer, ByVal Res As Integer, ByVal flags As Integer) As Integer

    Public Declare Function GetTiffPageNum Lib "albumtif.dll" Alias "GetTiffPageNum" (ByVal FileName As String) As Integer

    Public Declare Function GetTiffPicInfo Lib "albumtif.dll" Alias "GetTiffPicInfo" (ByVal FileName As String, ByRef Info As cAPIFunctions.PictureInfo, ByVal page As Integer) As Integer

    ''' <summary>
    ''' TiffOpen, SaveAsTiffByPage and TiffClose work as a group. SaveAsTiffByPage takes no file
    ''' name, so it writes to whatever file TiffOpen opened. Only one TIFF can be open through this
    ''' group at a time, and TiffClose must follow.
    ''' </summary>
    Public Declare Function TiffOpen Lib "albumtif.dll" Alias "TiffOpen" (ByVal FileName As String) As Integer
    Public Declare Function SaveAsTiffByPage Lib "albumtif.dll" Alias "SaveAsTiffByPage" (ByVal hBitmap As Integer, ByVal page As Integer, ByVal Res As Integer, ByVal flags As Integer) As Integer
    Public Declare Function TiffClose Lib "albumtif.dll" Alias "TiffClose" () As Integer

    ''' <summary>
    ''' Width and height are ByRef so the new dimensions come back. A quarter turn swaps them, for
    ''' example 640x480 becomes 480x640.
    ''' </summary>
    Public Declare Function Rotate90 Lib "albumtif.dll" Alias "Rotate90" (ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
    Public Declare Function Rotate180 Lib "albumtif.dll" Alias "Rotate180" (ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
    Public Declare Function Rotate270 Lib "albumtif.dll" Alias "Rotate270" (ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer

    Public Declare Function CopyDIBSection Lib "albumtif.dll" Alias "CopyDIBSection" (ByVal hBitmap As Integer) As Integer

    Public Declare Function RotateAnyAngleEx Lib "albumtif.dll" Alias "RotateAnyAngle" (ByVal hBitmap As Integer, ByVal dAngle As Single, ByRef iWidth As Integer, ByRef iHight As Integer) As Integer

    Public Declare Function FlipHorizontal Lib "albumtif.dll" Alias "FlipHorizontal" (ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHight As Integer) As Integer
    Public Declare Function FlipVertical Lib "albumtif.dll" Alias "FlipVertical" (ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHight As Integer) As Integer

    ''' <summary>
    ''' aPoint goes by reference with a count beside it. Callers pass the first element of an array
    ''' holding at least that many points, because the native side reads that many from that
    ''' address.
    ''' </summary>
    Public Declare Function AdjustGamma Lib "albumtif.dll" Alias "AdjustGamma" (ByVal hBitmap As Integer, ByVal gamma As Double, ByVal rect As cAPIFunctions.RECTEx, ByVal nCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer
    Public Declare Function AdjustBrightness Lib "albumtif.dll" Alias "AdjustBrightness" (ByVal hBitmap As Integer, ByVal percentage As Double, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer
    Public Declare Function AdjustContrast Lib "albumtif.dll" Alias "AdjustContrast" (ByVal hBitmap As Integer, ByVal percentage As Double, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer

    Public Declare Function GetItemIdListFromPath Lib "albumtif.dll" Alias "GetItemIdListFromPath" (ByVal strPath As String) As IntPtr
    Public Declare Function IsEqualItemID Lib "albumtif.dll" Alias "IsEqualItemID" (ByVal pID1 As IntPtr, ByVal pID2 As IntPtr) As Integer

    Public Declare Function IsPointInPolygon Lib "albumtif.dll" Alias "IsPointInPolygon" (ByRef pointTarget As Point, ByVal uiCountPoint As Integer, ByRef aPoint As Point) As Integer
    Public Declare Function CutBitmap Lib "albumtif.dll" Alias "CutBitmap" (ByVal hBitmapSrc As Integer, ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer) As Integer
    Public Declare Function Gethdr Lib "albumtif.dll" Alias "Gethdr" (ByVal lParam As Integer) As Integer
    ''' <summary>
    ''' The array is passed as a pointer to its first element. The caller must allocate it large
    ''' enough for every bin the DLL fills before the call.
    ''' </summary>
    Public Declare Function GetHistogram Lib "albumtif.dll" Alias "GetHistogram" (ByVal hBitmap As Integer, ByVal hist() As UInteger, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer

    Public Declare Function AdjustLinearContrast Lib "albumtif.dll" Alias "AdjustLinearContrast" (ByVal hBitmap As Integer, ByVal LowerLevel As Integer, ByVal UpperLevel As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer
    Public Declare Function HistEqualize Lib "albumtif.dll" Alias "HistEqualize" (ByVal hBitmap As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer
    Public Declare Function PartialAdjustGamma Lib "albumtif.dll" Alias "PartialAdjustGamma" (ByVal hBitmap As Integer, ByVal gamma As Double, ByVal Zm As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer

    Public Declare Function ManualGammaCorrect Lib "albumtif.dll" Alias "ManualGammaCorrect" (ByVal hBitmap As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer,
                                                                                               ByRef aPoint As Point, ByVal n1 As Integer, ByVal n2 As Integer,
                                                                                               ByVal p1 As Double, ByVal p2 As Double, ByVal gamma1 As Double,
                                                                                               ByVal gamma2 As Double, ByVal gamma3 As Double, ByVal range1 As Integer,
                                                                                               ByVal range2 As Integer, ByVal range3 As Integer, ByVal contrast As Integer,
                                                                                               ByVal brightness As Integer, ByVal channel As Integer) As Integer
    Public Declare Function ManualBrightnessCorrect Lib "albumtif.dll" Alias "ManualBrightnessCorrect" (ByVal hBitmap As Integer, ByVal rect As cAPIFunctions.RECTEx,
                                                                                               ByVal PtCount As Integer, ByRef aPoint As Point, ByVal n1 As Integer,
                                                                                               ByVal n2 As Integer, ByVal p1 As Double, ByVal p2 As Double,
                                                                                               ByVal percentage1 As Double, ByVal percentage2 As Double, ByVal percentage3 As Double,
                                                                                               ByVal range1 As Integer, ByVal range2 As Integer, ByVal range3 As Integer,
                                                                                               ByVal contrast As Integer, ByVal brightness As Integer, ByVal channel As Integer) As Integer

    Public Declare Function PartialAdjustBrightness Lib "albumtif.dll" Alias "PartialAdjustBrightness" (ByVal hBitmap As Integer, ByVal percentage As Double, ByVal Zm As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal channel As Integer) As Integer

    Public Declare Function AutoLevelCorrect Lib "albumtif.dll" Alias "AutoLevelCorrect" (ByVal hBitmap As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point) As Integer

    Public Declare Function AutoContrastCorrect Lib "albumtif.dll" Alias "AutoContrastCorrect" (ByVal hBitmap As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point) As Integer

    ''' <summary>
    ''' The progress delegate is called back during the filter. It needs no extra reference as long
    ''' as it is used only while this call runs.
    ''' </summary>
    Public Declare Function UnSharpMaskEasy Lib "albumtif.dll" Alias "UnSharpMaskEasy" (ByVal hBitmap As Integer, ByVal nAmount As Integer, ByVal nThreshold As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal lpFunc As frmUnSharpMaskSetting.ProgressCountDelegate) As Integer

    Public Declare Function EffectByConvolution Lib "albumtif.dll" Alias "EffectByConvolution" (ByVal hBitmap As Integer, ByVal EnumType As cPublicVar.CONVOLUTION_TYPE, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal lpFunc As CommentInfo.ProgressCountDelegate) As Integer

    Public Declare Function MakeGaussianBlur Lib "albumtif.dll" Alias "MakeGaussianBlur" (ByVal hBitmap As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal zone As Integer, ByVal lpFunc As frmBlur.ProgressCountDelegate) As Integer

    Public Declare Function MedianFilter Lib "albumtif.dll" Alias "MedianFilter" (ByVal hBitmap As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point, ByVal lpFunc As CommentInfo.ProgressCountDelegate) As Integer
    ''' <summary>
    ''' A1 to A4 are outputs written by the DLL.
    ''' </summary>
    Public Declare Function ManualOverExposureCorrect Lib "albumtif.dll" Alias "ManualOverExposureCorrect" (ByVal hBitmap As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal n1 As Integer,
                                                                                                      ByVal n2 As Integer, ByVal n3 As Integer, ByVal p1 As Double, ByVal p2 As Double,
                                                                                                      ByRef A1 As Integer, ByRef A2 As Integer, ByRef A3 As Integer, ByRef A4 As Integer, ByVal channel As Integer) As Integer


    Public Declare Function AdjustColorBalance Lib "albumtif.dll" Alias "AdjustColorBalance" (ByVal hBitmap As Integer, ByVal GammaRed As Double, ByVal GammaGreen As Double,
                                                                                              ByVal GammaBlue As Double, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByRef aPoint As Point) As Integer


    Public Declare Function AdjustHLSBalance Lib "albumtif.dll" Alias "AdjustHLSBalance" (ByVal hBitmap As Integer, ByVal tmpHueValue As Integer, ByVal tmpSatValue As Integer,
                                                                                          ByVal tmpLightValue As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer,
                                                                                          ByRef aPoint As Point, ByVal channel As Integer, ByVal lpFunc As frmHLSSetting.ProgressCountDelegate) As Integer


    Public Declare Function ApplySameHLSColor Lib "albumtif.dll" Alias "ApplySameHLSColor" (ByVal hBitmap As Integer, ByVal tmpHueValue As Integer, ByVal tmpSatValue As Integer,
                                                                                            ByVal tmpLightValue As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer,
                                                                                            ByRef aPoint As Point, ByVal lpFunc As frmHLSSetting.ProgressCountDelegate) As Integer


    ''' <summary>
    ''' lpPallet comes back as a raw address, and FreePallet takes that same address back.
    ''' </summary>
    Public Declare Function GetBppPallet Lib "albumtif.dll" Alias "GetBppPallet" (ByVal hBitmap As Integer, ByRef bitCount As Integer, ByRef FlagColor As Boolean, ByRef lpPallet As Integer) As Integer
    Public Declare Function FreePallet Lib "albumtif.dll" Alias "FreePallet" (ByVal lpPallet As Integer) As Integer
    ''' <summary>
    ''' Both buffers are raw addresses as Integer. The lengths let the DLL bound each row copy, so
    ''' each one must match its buffer.
    ''' </summary>
    Public Declare Function CopyMemoryUpSideDown Lib "albumtif.dll" Alias "CopyMemoryUpSideDown" (ByVal lpDest As Integer, ByVal lpSrc As Integer, ByVal lengthDest As Integer, ByVal lengthSrc As Integer, ByVal height As Integer) As Integer

    Public Declare Function SetTreeViewlParamAndImage Lib "albumtif.dll" Alias "SetTreeViewlParamAndImage" (ByVal hWnd As Integer, ByVal hParent As Integer, ByRef hChild As Integer, ByVal pidlfq As IntPtr, ByVal pidlrel As IntPtr, ByVal FlaglParam As Boolean, ByVal FlagImage As Boolean) As Integer

    'Mozaic
    Public Declare Function MozaicProc Lib "albumtif.dll" Alias "MozaicProc" (ByVal hBitmap As Integer, ByVal size As Integer, ByVal rect As cAPIFunctions.RECTEx) As Integer

    ''' <summary>
    ''' The Boolean return is read as a 4-byte BOOL.
    ''' </summary>
    Public Declare Function IsSameClipBoardPic Lib "albumtif.dll" Alias "IsSameClipBoardPic" (ByVal lppPixel1 As Integer, ByVal lppPixel2 As Integer, ByVal length1 As Integer, ByVal length2 As Integer, ByVal bitCount1 As Integer, ByVal bitCount2 As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer) As Boolean
    Public Declare Function F5DeskTop Lib "albumtif.dll" Alias "F5DeskTop" () As Integer

    'PNG
    Public Declare Function PNGInfo Lib "albumpng.dll" Alias "GetPNGInfo" (ByVal FileSTR As String, ByVal OffSet As Integer, ByVal Mode As Integer, ByRef Info As cAPIFunctions.PictureInfo) As Integer

    Public Declare Function GetGIFSize Lib "albumpng.dll" Alias "GetGIFSize" (ByVal FileSTR As String, ByRef nWidth As Integer, ByRef nHeight As Integer) As Integer


    'JPEG
    Public Declare Function GetJPGSize Lib "albumjpegNET1.dll" Alias "GetPicSizeInfo" (ByVal FileSTR As String, ByRef nWidth As Integer, ByRef nHeight As Integer) As Integer

    ''' <summary>
    ''' GetJPEGOrientation is overloaded over two entry points. This one returns the orientation as
    ''' the function value. The two-argument form calls GetOrientation and delivers it through the
    ''' ByRef argument. The overloads are told apart only by their parameter lists.
    ''' </summary>
    Public Declare Function GetJPEGOrientation Lib "albumjpegNET1.dll" Alias "GetJPEGOrientation" (ByVal FileSTR As String) As Integer


    Public Declare Function AddExifGPS Lib "albumjpegNET1.dll" Alias "AddExifGPS" (ByVal srcFileSTR As String, ByVal outFileSTR As String, ByRef gpsdata As cPublicVar.GPSDATA) As Integer
    Public Declare Function RemoveExifGPS Lib "albumjpegNET1.dll" Alias "RemoveExifGPS" (ByVal srcFileSTR As String, ByVal outFileSTR As String) As Integer
    Public Declare Function HasExifGPSInfo Lib "albumjpegNET1.dll" Alias "HasExifGPSInfo" (ByVal FileSTR As String) As Integer

    ''' <summary>
    ''' Second overload of GetJPEGOrientation, bound to the GetOrientation entry point.
    ''' </summary>
    Public Declare Function GetJPEGOrientation Lib "albumjpegNET1.dll" Alias "GetOrientation" (ByVal FileSTR As String, ByRef Orientation As Integer) As Integer


    Public Declare Function IsExifThumbnailExist Lib "albumjpegNET1.dll" Alias "IsExifThumbnailExist" (ByVal FileSTR As String) As Boolean

    Public Declare Function AddExifThumbnail Lib "albumjpegNET1.dll" Alias "AddExifThumbnail" (ByVal SrcFileSTR As String, ByVal DestFileSTR As String, ByVal ThumbnailFileSTR As String) As Boolean
    Public Declare Function RemoveExifThumbnail Lib "albumjpegNET1.dll" Alias "RemoveExifThumbnail" (ByVal SrcFileSTR As String, ByVal DestFileSTR As String) As Boolean

    Public Declare Function FindWindowEx Lib "User32.dll" Alias "FindWindowExA" (ByVal hWnd As IntPtr, ByVal hwndChildAfter As IntPtr, ByRef lpszClass As String, ByRef lpszWindow As String) As IntPtr
    ''' <summary>
    ''' RECTEx receives a Win32 RECT here, so it has to keep the layout left, top, right, bottom as
    ''' four 32-bit integers.
    ''' </summary>
    Public Declare Function GetWindowRect Lib "User32.dll" Alias "GetWindowRect" (ByVal hWnd As IntPtr, ByRef lpRect As cAPIFunctions.RECTEx) As Boolean


    Private Const NewAlbumTempFolderMSG As String = "下位バージョンの初期設定ファイルを読み込みましたので、新規に既定の一時フォルダを作成します。"
    Public Const m_GroupTitleFormatSettingFileName As String = "GroupTitleFormatSetting.ini"
    Public Const strDummyFileName As String = "photomasterphotomaster"

    ''' <summary>
    ''' Sentinel for "no point". A real coordinate compared against these must never reach -100000,
    ''' or it will be read as invalid.
    ''' </summary>
    Public Const m_InValidPointLeft As Integer = -100000
    Public Const m_inValidPointTop As Integer = -100000

    Public m_FlagFolder As Boolean
    Public m_ProgressBarFrom As cDrawPicture.ProgressBarFrom
    Public m_DeskTopFolderName As String
    Public m_CatalogInfoCallFrom As cAPIFunctions.CallFromWhere
    Public m_CatalogFileValidTimeIndex As Integer

    Public mstrPath As String
    Public m_strNodePath As String

    Private strExifInfo As String
    Public m_ReturnDialog As System.Windows.Forms.DialogResult
    Public strMyFile() As String
    Public strRecycleBinFile() As String
    Public m_FlagFolderSelectedByCode As Boolean
    Public m_FlagBootFromPhotomaster As Boolean
    Public m_strRecycleBinFile() As String
    Public m_BootFilePath As String

    Private FlagParentFolderFound As Boolean
    Public hItemArray() As IntPtr


    Public m_HelpFilePath As String
    Public m_strData As String()

    Public m_LastBP0 As Single

    ''' <summary>
    ''' Tree-view messages are offsets from TV_FIRST (0x1100). For example, TVM_GETITEMRECT is
    ''' 0x1104, TVM_SETIMAGELIST is 0x1109 and TVM_SETBKCOLOR is 0x111D.
    ''' </summary>
    Public Const TV_FIRST As Int16 = &H1100
    Public Const TVM_SETIMAGELIST As Integer = (TV_FIRST + 9)
    Public Const TVM_GETNEXTITEM As Integer = (TV_FIRST + 10)
    ''' <summary>
    ''' TV_FIRST + 12 is the ANSI form of TVM_GETITEM, so the item structure sent with it must carry
    ''' ANSI text. The Unicode form is TV_FIRST + 62.
    ''' </summary>
    Public Const TVM_GETITEM As Integer = (TV_FIRST + 12)
    ''' <summary>
    ''' TV_FIRST + 13 is the ANSI form of TVM_SETITEM. The Unicode form is TV_FIRST + 63.
    ''' </summary>
    Public Const TVM_SETITEM As Integer = (TV_FIRST + 13)
    ''' <summary>
    ''' Sent with a hit-test structure. It returns the item under the given client point, or zero
    ''' when there is none.
    ''' </summary>
    Public Const TVM_HITTEST As Integer = (TV_FIRST + 17)
    ''' <summary>
    ''' Sorts the children of one item with a caller-supplied compare callback. It does not recurse
    ''' into grandchildren.
    ''' </summary>
    Public Const TVM_SORTCHILDRENCB As Integer = (TV_FIRST + 21)
    Public Const TVM_SETBKCOLOR As Integer = (TV_FIRST + 29)
    Public Const TVM_GETITEMRECT As Integer = (TV_FIRST + 4)
    ''' <summary>
    ''' Selects the normal image list in TVM_SETIMAGELIST, as opposed to the state image list.
    ''' </summary>
    Public Const TVSIL_NORMAL As Int16 = 0
    ''' <summary>
    ''' TVGN flags pick which related item TVM_GETNEXTITEM returns. The values follow the Win32
    ''' header, so PARENT (3) comes below CHILD (4) despite the order written here.
    ''' </summary>
    Public Const TVGN_ROOT As Int16 = 0
    Public Const TVGN_NEXT As Int16 = 1
    Public Const TVGN_PREVIOUS As Int16 = 2
    Public Const TVGN_CHILD As Int16 = 4
    Public Const TVGN_PARENT As Int16 = 3
    ''' <summary>
    ''' TVGN_CARET returns the selected item, or zero when nothing is selected.
    ''' </summary>
    Public Const TVGN_CARET As Int16 = 9

End Module

End Namespace

' Defines enums and format structures along with helpers for single clip-picture selection and
' image metadata. GetSelectedAlbumOneClipPicType reads the shared SelectedObjectClass array, whose
' row 0 holds object classes and row 1 holds object numbers. SelectOneClipPic rewrites that array
' in the same layout. SetPicInfo fills a PictureInfo with size and density according to the file
' extension, falling back to the screen DPI of a PictureBox.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Module mCommentInfo

    Public Enum EnumMeasureTool
        MM_None = 0
        MM_Pole = 1
        MM_PoleLink = 2
        MM_Measure = 3
        MM_Lead = 4
        MM_LeadString = 5
    End Enum

    ''' <summary>
    ''' Nine positions in row-major order on a 3 by 3 grid, with value = row * 3 + column, so right
    ''' (column 2) in the center row (row 1) gives 5.
    ''' </summary>
    Public Enum EnumPicPos
        MM_LeftTop = 0
        MM_CenterTop = 1
        MM_RightTop = 2
        MM_LeftCenter = 3
        MM_CenterCenter = 4
        MM_RightCenter = 5
        MM_LeftBottom = 6
        MM_CenterBottpm = 7
        MM_RightBottom = 8
    End Enum

    ''' <summary>
    ''' Result of GetSelectedAlbumOneClipPicType; MM_None also covers a selection that is empty or
    ''' has no eligible clip picture.
    ''' </summary>
    Public Enum EnumSelectedClipPicType
        MM_Bitmap = 0
        MM_EnhanceMetaFile = 1
        MM_None = 2
    End Enum

    Public Enum EnumTrimKind
        MM_TrimNone = 0
        MM_TrimLeft = 1
        MM_TrimRight = 2
        MM_TrimTop = 3
        MM_TrimBottom = 4
    End Enum

    Public Structure FontAttri
        Public FontColorIndex As Integer
        Public FontBold As Boolean
        Public FontULine As Boolean
    End Structure

    Public Structure FontAttribute
        Public FontName As Integer
        Public FontSize As Integer
        Public FontAlignH As nAlignH
        Public FontAlignV As nAlignV
        Public FontBold As Boolean
        Public FontULine As Boolean
        Public FontColor As Integer
    End Structure

    Public Structure FormatInfo
        Public RectAlignH As nAlignH
        Public RectAlignV As nAlignV
        Public RectULine As Boolean
        Public RectFontBold As Boolean
        Public RectFontName As Integer
        Public RectFontSize As Integer
        Public BackColorIndex As Integer
        Public LineColorIndex As Integer
        Public RectFontColorIndex As Integer
        Public LineWeightIndex As Integer
        Public PenStyle As cPenStyle
        Public PoleBackColorIndex As Integer
        Public PoleForeColorIndex As Integer
        Public PoleWidth As Single
        Public PoleInterval As Single
    End Structure

    ''' <summary>
    ''' Same fields as FormatInfo, except that underline, bold and font name are stored as Integer
    ''' indexes.
    ''' </summary>
    Public Structure FormatInfoEx
        Public RectAlignH As nAlignH
        Public RectAlignV As nAlignV
        Public RectULineIndex As Integer
        Public RectFontBoldIndex As Integer
        Public RectFontNameIndex As Integer
        Public RectFontSize As Integer
        Public BackColorIndex As Integer
        Public LineColorIndex As Integer
        Public RectFontColorIndex As Integer
        Public LineWeightIndex As Integer
        Public PenStyle As cPenStyle
        Public PoleBackColorIndex As Integer
        Public PoleForeColorIndex As Integer
        Public PoleWidth As Single
        Public PoleInterval As Single
    End Structure

    Public Structure PointFWithIndex
        Public Index As Integer
        Public X As Single
        Public Y As Single
    End Structure


    Public Const m_ClipPicMsg As String = "拡張メタファイルは画質調整できません。"

    Public Function GetSelectedAlbumOneClipPicType(ByRef tmpHandle As Integer, ByRef objNum As Integer) As EnumSelectedClipPicType
        Dim cObject As Object
        Dim i As Integer
        Dim ObjectClass As EnumObjectSelect

        ' Only a two-row selection array (upper bound 1 in dimension 0) is accepted, and anything
        ' else yields MM_None.
        If cDrawPicture.GetUbound(SelectedObjectClass, 0) <> 1 Then
            Return EnumSelectedClipPicType.MM_None
        End If

        For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            ObjectClass = SelectedObjectClass(0, i)
            cObject = GetSelectedObjectClass(0, i)
            If cObject Is Nothing Then GoTo NextJ

            ' The first clip picture not tied to a background board decides the result, and other
            ' classes and board pictures are passed over. Members are resolved late-bound on
            ' Object under Option Strict Off.
            Select Case ObjectClass
                Case EnumObjectSelect.mm_ClipPic
                    If cObject.m_cBKBoard Is Nothing Then
                        If cObject.FlagBKBoard = False Then
                            If cObject.PicType = EnumPicType.MM_Bitmap Then
                                tmpHandle = cObject.Handle
                                objNum = SelectedObjectClass(1, i)
                                Return EnumSelectedClipPicType.MM_Bitmap
                            Else
                                ' Metafiles report a zero handle, so callers get a handle only for
                                ' bitmaps.
                                tmpHandle = 0
                                objNum = SelectedObjectClass(1, i)
                                Return EnumSelectedClipPicType.MM_EnhanceMetaFile
                            End If
                        End If
                    End If

            End Select
            cObject = Nothing
NextJ:
        Next i
        Return EnumSelectedClipPicType.MM_None
    End Function

    Public Sub SelectOneClipPic(ByVal objNum As Integer)

        ' ReDim without Preserve discards the previous selection and leaves one column in the
        ' layout GetSelectedAlbumOneClipPicType reads.
        ReDim SelectedObjectClass(1, 0)

        SelectedObjectClass(0, 0) = EnumObjectSelect.mm_ClipPic
        SelectedObjectClass(1, 0) = objNum
    End Sub

    Public Sub SetPicInfo(ByVal strFilePath As String, ByRef tmpPicInfo As cAPIFunctions.PictureInfo, ByVal Pict As System.Windows.Forms.PictureBox)
        Dim Dpix As Integer
        Dim Dpiy As Integer
        Dim dummyFilePath As String
        Dim ORIFilePath As String
        Dim KAKUTYOSI As String
        Dim g As System.Drawing.Graphics
        Dim orientation As Integer
        Dim ret As Integer
        Dim EXIForientation As Integer
        KAKUTYOSI = GetKAKUTYOSI(strFilePath)
        ' The screen DPI is captured up front and used at the end for any density the file does
        ' not supply.
        g = Pict.CreateGraphics
        Dpix = CInt(g.DpiX)
        Dpiy = CInt(g.DpiY)
        g.Dispose()

        ' Cases compare against upper-case extensions that include the dot; an unlisted extension
        ' reads nothing and gets only the DPI fallback.
        Select Case KAKUTYOSI
            Case ".JPG", ".JPEG"
                ' When CheckShiftJIS fails, the JPEG is read through a temporary copy under a
                ' unique name, and the copy is deleted afterwards with any delete error ignored.
                If Not cCheckShiftJIF.CheckShiftJIS(strFilePath) Then
                    dummyFilePath = GetOneAndOnlyName(strFilePath)
                    If dummyFilePath = String.Empty Then
                        ' With no unique name available, the info is left unread.
                        Exit Select
                    End If
                    Call DummyFileCopy(strFilePath, dummyFilePath)
                    ORIFilePath = strFilePath
                    strFilePath = dummyFilePath
                    ret = JPGInfo(strFilePath, 0, 0, tmpPicInfo)
                    orientation = GetJPEGOrientation(strFilePath, EXIForientation)
                    ' Only when GetJPEGOrientation returns 0 is the EXIF orientation passed to
                    ' SetOrientation together with the width and height.
                    If orientation = 0 Then
                        SetOrientation(EXIForientation, tmpPicInfo.width, tmpPicInfo.height)
                    End If
                    Try
                        My.Computer.FileSystem.DeleteFile(strFilePath)
                    Catch
                    End Try
                    ' If the copy gave no usable size, the original file is retried through the
                    ' general Bitmap reader.
                    If tmpPicInfo.width = 0 Or tmpPicInfo.height = 0 Then
                        strFilePath = ORIFilePath
                        GoTo GetStandardInfo
                    Else
                        Exit Select
                    End If
                Else
                    ret = JPGInfo(strFilePath, 0, 0, tmpPicInfo)
                    orientation = GetJPEGOrientation(strFilePath, EXIForientation)
                    If orientation = 0 Then
                        SetOrientation(EXIForientation, tmpPicInfo.width, tmpPicInfo.height)
                    End If
                    Exit Select
                End If

            Case ".BMP", ".GIF", ".PNG"
GetStandardInfo:

                Dim fsSource As System.IO.FileStream = Nothing
                Dim bmp As System.Drawing.Bitmap

                Try
                    fsSource = New System.IO.FileStream(strFilePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                    bmp = New System.Drawing.Bitmap(fsSource)
                    fsSource.Close()
                    tmpPicInfo.width = bmp.Width
                    tmpPicInfo.height = bmp.Height
                    ' Resolution is copied only when it is positive, which leaves zero values for
                    ' the DPI fallback below.
                    If bmp.HorizontalResolution > 0 Then
                        tmpPicInfo.x_dencity = CShort(bmp.HorizontalResolution)
                    End If
                    If bmp.VerticalResolution > 0 Then
                        tmpPicInfo.y_dencity = CShort(bmp.VerticalResolution)
                    End If
                    bmp.Dispose()
                Catch ex As Exception
                    ' Any read failure closes the stream and shows a warning, and the info keeps
                    ' whatever it held before.
                    If fsSource IsNot Nothing Then fsSource.Close()
                    MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
                Exit Select
            Case ".TIF", ".TIFF"
                ' TIFFs that pass CheckShiftJIS use GetTiffPicInfo, and the others go to the
                ' Bitmap reader.
                If cCheckShiftJIF.CheckShiftJIS(strFilePath) Then
                    ret = GetTiffPicInfo(strFilePath, tmpPicInfo, -1)
                Else
                    GoTo GetStandardInfo
                End If

        End Select
        ' For example, a file without resolution read on a 96 DPI screen ends with a density of
        ' 96.
        If tmpPicInfo.x_dencity <= 0 Then
            tmpPicInfo.x_dencity = CShort(Dpix)
        End If
        If tmpPicInfo.y_dencity <= 0 Then
            tmpPicInfo.y_dencity = CShort(Dpiy)
        End If


    End Sub


End Module
End Namespace

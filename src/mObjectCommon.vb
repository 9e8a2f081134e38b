' Shared state and helpers for the drawing objects placed on album pages. It holds the current
' selection, pen and brush flag constants, default attribute indices, and thin GDI wrappers that
' unpack a LOGBRUSH into separate arguments. GetAlbumBKBoardLocation fits a page picture into its
' frame and then places a background board relative to it, returning page coordinates. Other
' helpers constrain rectangle and ellipse resizing, draw or build semi-transparent fills, and
' count linked poles. The Increment and Decrement routines keep the member numbers stored in
' groups, measures and the background board in step when an object's own number moves by one.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Reflection
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Drawing.Text

Namespace FreePhotomasterPro.NET
Partial Module mObjectCommon
    ''' <summary>
    ''' Passes the LOGBRUSH fields to Gdi32.ExtCreatePen with Nothing as the style array, so the
    ''' dwStyleCount and lpStyle arguments have no effect here.
    ''' </summary>
    Function ExtCreatePenInt(ByVal dwPenStyle As Int32, ByVal dwWidth As Int32, ByRef lplb As LOGBRUSH, ByVal dwStyleCount As Int32, ByVal lpStyle As Int32) As Int32
        Return Gdi32.ExtCreatePen(dwPenStyle, dwWidth, lplb.lbStyle, lplb.lbColor, lplb.lbHatch, Nothing)
    End Function
    ''' <summary>
    ''' Builds the dash-style array by reading dwStyleCount values starting at lpStyle through
    ''' RefArray.Read. This is the variant to use with PS_USERSTYLE, which needs a style array.
    ''' </summary>
    Function ExtCreatePenIntRef(ByVal dwPenStyle As Int32, ByVal dwWidth As Int32, ByRef lplb As LOGBRUSH, ByVal dwStyleCount As Int32, ByRef lpStyle As Int32) As Int32
        Return Gdi32.ExtCreatePen(dwPenStyle, dwWidth, lplb.lbStyle, lplb.lbColor, lplb.lbHatch, RefArray.Read(lpStyle, dwStyleCount))
    End Function
    ''' <summary>
    ''' Unpacks the LOGBRUSH into its three fields for the Gdi32 call and returns the resulting
    ''' handle as an Int32.
    ''' </summary>
    Function CreateBrushIndirect(ByRef lpLogBrush As LOGBRUSH) As Int32
        Return Gdi32.CreateBrushIndirect(lpLogBrush.lbStyle, lpLogBrush.lbColor, lpLogBrush.lbHatch)
    End Function


    Public DrawObjectClass As EnumObjectSelect
    ''' <summary>
    ''' Row 0 of each column holds the EnumObjectSelect type of one selected entry, and row 1 holds
    ''' a second value for that entry. Both rows are copied and compared by the selection snapshot
    ''' helpers. An upper bound of -1 on dimension 0 means nothing is allocated, and every reader
    ''' checks for that first.
    ''' </summary>
    Public SelectedObjectClass As Integer(,)
    ''' <summary>
    ''' Sized by the largest EnumObjectSelect value, so any enum value can be used directly as an
    ''' index.
    ''' </summary>
    Public SelectedObjectNumCandidate As Integer() = New Integer(GetMaxEnumObjectSelect(GetType(EnumObjectSelect))) {}
    ''' <summary>
    ''' Sized the same way as SelectedObjectNumCandidate, so both arrays accept the same enum
    ''' indices.
    ''' </summary>
    Public TextBoxModeCandidate As mYokoTextBoxObject.SelectedMode() = New mYokoTextBoxObject.SelectedMode(GetMaxEnumObjectSelect(GetType(EnumObjectSelect))) {}
    Public FlagObjectDraw As Boolean
    Public m_FreeFormType As mPolygonObject.EnumFreeFormType
    Public NewMeasureClass As cMeasure
    Public SelectedMeasureClass As cMeasure
    Public TargetMeasureClass As EnumTargetMeasureClass
    Public m_FlagKeysShift As Boolean

    Public MaxZorder(1) As Integer

    'Mouse Position
    Public m_MouseDownX As Single
    Public m_MouseDownY As Single

    'Create Images Copy for Move Objects
    Public m_OldImageKind As EnumImageKind

    'Constants
    Public Const DefaultHandleBT As Single = 5.0!
    ''' <summary>
    ''' Starts at the constant default but is a variable, so the handle size can be changed at run
    ''' time.
    ''' </summary>
    Public HandleBT As Single = DefaultHandleBT

    'Pen,Bursh Structure
    Public Const PS_GEOMETRIC As Int32 = &H10000
    Public Const PS_ENDCAP_ROUND As Int16 = &H0
    Public Const PS_ENDCAP_SQUARE As Int16 = &H100
    Public Const PS_ENDCAP_FLAT As Int16 = &H200
    Public Const PS_JOIN_BEVEL As Int16 = &H1000
    Public Const PS_JOIN_MITER As Int16 = &H2000
    Public Const PS_JOIN_ROUND As Int16 = 0
    ''' <summary>
    ''' A user-defined dash style, which needs the style array built by ExtCreatePenIntRef.
    ''' </summary>
    Public Const PS_USERSTYLE As Int32 = 7
    ''' <summary>
    ''' No type is declared, so with Option Strict Off these take Integer from their literal values.
    ''' </summary>
    Public Const BS_SOLID = 0
    Public Const BS_HOLLOW = 1

    Public InitPenStyle As cPenStyle = cPenStyle.mm_PS_SOLID

    '初期設定
    Public Const InitFontSize As Integer = 11
    Public Const InitThumbNailFontSize As Integer = 50
    Public Const InitFontName As Integer = 2
    Public Const InitFontColorIndex As Integer = 16
    Public Const InitLineColorIndex As Integer = 16     'No.3の17は予備ROMのため16を設定
    Public Const InitBackColorIndex As Integer = 39 '(No40)

    Public Const InitLineWeightIndex As Integer = 3
    Public Const InitPoleWidth As Single = 2.5
    Public Const initPoleInterval As Single = 1

    ''' <summary>
    ''' The -1 sentinel for "no ID". It matches the -1 checks on StartID in the pole link helpers.
    ''' </summary>
    Public Const InValidID As Integer = -1

    Public Const InitBKBoardBackColorIndex As Integer = 41
    Public Const InitBKBoardLineColorIndex As Integer = 39

    Public Const m_MinFontSize As Single = 2.0!
    Public Const m_AlpahBlendPercentConst As Single = 60.0F

    ''' <summary>
    ''' Returns True and the board's page-space corners only when objClass has a background board
    ''' whose LocationIndex is not free. It returns False, leaving X1 to Y2 unset, when there is no
    ''' board or the board is freely placed. The picture rectangle inside the frame is worked out
    ''' first, and then the board is positioned against that rectangle.
    ''' </summary>
    Public Function GetAlbumBKBoardLocation(ByVal PicNum As Integer, ByVal objClass As cClipPic, ByRef X1 As Single, ByRef Y1 As Single, ByRef X2 As Single, ByRef Y2 As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single, ByVal tmpFlagPaperSize As Integer) As Boolean
        If objClass.m_cBKBoard Is Nothing Then
            Return False
        End If
        Dim TempCClipPic As cClipPic
        Dim W_Rect As cAPIFunctions.RECTEx
        Dim W_Pic_Width As Single
        Dim W_Pic_Height As Single
        Dim PicSizeW As Single
        Dim PicSizeH As Single
        Dim BKDiffX As Single
        Dim BKDiffY As Single
        Dim PicW As Integer
        Dim PicH As Integer
        Dim TmpSizeF As SizeF
        Dim FullFilename As String
        Dim TmpPageNum As Integer
        Dim Kakutyosi As String
        Dim tmpOrientation As Integer
        ' The picture size starts as the frame size, so a missing or unlisted file leads to a
        ' picture that exactly fills the frame.
        TmpPageNum = cPageAttribute.GetPicPageNum(PicNum)
        cAlbumObjectDraw.GetAlbumPictureSize(TmpPageNum, TmpSizeF, tmpFlagPaperSize, True)
        PicSizeW = TmpSizeF.Width
        PicSizeH = TmpSizeF.Height
        PicW = CInt(PicSizeW)
        PicH = CInt(PicSizeH)

        ' Reads the real pixel size only when PicArray has an entry for PicNum and the file exists
        ' in the album temp folder.
        If cDrawPicture.GetUbound(cPublicVar.PicArray, 0) >= PicNum Then
            FullFilename = cPublicVar.m_AlbumTempDataFolderPath + cPublicVar.PicArray(PicNum)
            If My.Computer.FileSystem.FileExists(FullFilename) Then
                cDrawPicture.GetPicSizeEx(FullFilename, PicW, PicH)

                ' With auto-rotation on, a JPEG's orientation tag can swap PicW and PicH through
                ' SetOrientation. That change applies only when GetJPEGOrientation returns 0, and
                ' only for the uppercase extension strings tested here.
                If cPublicVar.m_FlagPicAutoRotation Then
                    Kakutyosi = cAlbum1.GetKAKUTYOSI(FullFilename)
                    If Kakutyosi = ".JPG" Or Kakutyosi = ".JPEG" Then
                        Dim tmpRet As Integer
                        tmpRet = cDrawPicture.GetJPEGOrientation(FullFilename, tmpOrientation)
                        If tmpRet = 0 Then  'Success
                            cAlbum1.SetOrientation(tmpOrientation, PicW, PicH)
                        End If
                    End If
                End If

            End If
        End If

        'Normal Picture In Picture Frame 
        If PicW > PicSizeW Or PicH > PicSizeH Then
            ' The picture exceeds the frame in at least one dimension, so it is scaled down with
            ' its aspect ratio kept. The code tries fitting to the height first and falls back to
            ' fitting to the width.
            If PicH >= PicSizeH Then
                'Picture Height Bigger than page height
                W_Pic_Height = PicSizeH
                W_Pic_Width = PicW * W_Pic_Height / PicH
                BKDiffX = (PicSizeW - W_Pic_Width) / 2
                BKDiffY = (PicSizeH - W_Pic_Height) / 2
                ' A near-zero or negative horizontal margin means fitting to the height left the
                ' picture too wide. Example: a 400x300 frame and an 800x400 picture first give
                ' 600x300 with BKDiffX -100, then width fit gives 400x200 with offsets 0 and 50.
                If BKDiffX < 0.1 Then
                    'Picture Width Bigger than page width
                    W_Pic_Width = PicSizeW
                    W_Pic_Height = PicH * W_Pic_Width / PicW
                    BKDiffX = (PicSizeW - W_Pic_Width) / 2
                    BKDiffY = (PicSizeH - W_Pic_Height) / 2
                End If
            Else
                'Picture Width Bigger than page width
                W_Pic_Height = PicH
                ' In this branch only the width exceeds the frame. BKDiffX therefore comes out
                ' negative, and the width fit below always runs.
                W_Pic_Width = PicW
                BKDiffX = (PicSizeW - W_Pic_Width) / 2
                BKDiffY = (PicSizeH - W_Pic_Height) / 2
                If BKDiffX < 0.1 Then
                    'Picture Width Bigger than page width
                    W_Pic_Width = PicSizeW
                    W_Pic_Height = PicH * W_Pic_Width / PicW
                    BKDiffX = (PicSizeW - W_Pic_Width) / 2
                    BKDiffY = (PicSizeH - W_Pic_Height) / 2
                End If
            End If
        Else
            ' A picture that fits is kept at its native size and centred, so small pictures are
            ' never enlarged here.
            W_Pic_Width = PicW
            W_Pic_Height = PicH
            BKDiffX = (PicSizeW - W_Pic_Width) / 2
            BKDiffY = (PicSizeH - W_Pic_Height) / 2
        End If

        'Picture Stetch
        If cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0) >= PicNum AndAlso cPublicVar.m_AlbumPicInfo(PicNum).FlagPicStretch Then
            BKDiffX = 0
            BKDiffY = 0
            W_Pic_Width = PicSizeW
            W_Pic_Height = PicSizeH
        End If

        ' All three per-picture arrays must reach PicNum before any of them is indexed. The
        ' offsets and size are then handed to GetPicSizeRateLocation together with this picture's
        ' size rate and its horizontal and vertical alignment.
        If cDrawPicture.GetUbound(cPicSizeRate.m_PicSizeRates, 0) >= PicNum And cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignH, 0) >= PicNum And
            cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignV, 0) >= PicNum Then
            cPicSizeRate.GetPicSizeRateLocation(BKDiffX, BKDiffY, W_Pic_Width, W_Pic_Height, PicSizeW, PicSizeH, _
                                                cPicSizeRate.m_PicSizeRates(PicNum), cPicSizeRate.m_PicAlignH(PicNum), cPicSizeRate.m_PicAlignV(PicNum))
        End If
        ' CInt rounds each edge to the nearest integer, so the rectangle is in whole frame units.
        cAPIFunctions.SetRect(W_Rect, CInt(BKDiffX), CInt(BKDiffY), CInt(BKDiffX + W_Pic_Width), CInt(BKDiffY + W_Pic_Height))


        ' The board position is computed on a new cClipPic filled by cClipPicCopy, and only that
        ' object is passed to SetBKLocationValue.
        TempCClipPic = New cClipPic
        cAlbumObjectArray.cClipPicCopy(objClass, TempCClipPic)

        If TempCClipPic.m_cBKBoard.LocationIndex <> mBKBoard.EnumLocationIndex.MM_FreeLocation Then
            ' Uses scale 1.0 and the clip's current width and height. The results are then mapped
            ' to page space as origin plus coordinate times scale. Example: Xorg 10, PX1 50 and
            ' scale 0.5 give X1 = 35.
            mBKBoard.SetBKLocationValue(TempCClipPic, W_Rect, 1.0!, TempCClipPic.pX2 - TempCClipPic.PX1, TempCClipPic.pY2 - TempCClipPic.PY1)
            With TempCClipPic
                X1 = Xorg + (.PX1 * tmpPageScale)
                Y1 = Yorg + (.PY1 * tmpPageScale)
                X2 = Xorg + (.pX2 * tmpPageScale)
                Y2 = Yorg + (.pY2 * tmpPageScale)
            End With
            Return True
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' Decides from the first selected entry only, at column 0 of row 0. Arrow, line and rectangle
    ''' always count, while the balloons and measure count only when their late-bound
    ''' FlagTextBoxShow is true. Every other type returns False. Index goes only to
    ''' GetSelectedObjectClass.
    ''' </summary>
    Public Function OneSelectedObjectClassIsTextBox(ByVal Index As Integer) As Boolean
        Dim objClass

        If SelectedObjectClass(0, 0) = EnumObjectSelect.mm_Arrow Or SelectedObjectClass(0, 0) = EnumObjectSelect.mm_Line Or SelectedObjectClass(0, 0) = EnumObjectSelect.mm_Rect Then
            Return True
        ElseIf SelectedObjectClass(0, 0) = EnumObjectSelect.mm_LineBalloon Or SelectedObjectClass(0, 0) = EnumObjectSelect.mm_RectBalloon Or SelectedObjectClass(0, 0) = EnumObjectSelect.mm_EllipseBalloon Then
            objClass = GetSelectedObjectClass(Index, 0)
            'UPGRADE_WARNING: オブジェクト objClass.FlagTextBoxShow の既定のプロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
            If objClass.FlagTextBoxShow Then
                Return True
            End If
        ElseIf SelectedObjectClass(0, 0) = EnumObjectSelect.mm_Measure Then
            objClass = GetSelectedObjectClass(Index, 0)
            'UPGRADE_WARNING: オブジェクト objClass.FlagTextBoxShow の既定のプロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
            If objClass.FlagTextBoxShow Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Takes a snapshot of both rows for later comparison by SelectedObjectClassChanged. When the
    ''' selection is unallocated it returns at once, leaving the argument with whatever it held
    ''' before.
    ''' </summary>
    Public Sub CopySelectedObjectClass(ByRef OldSelectedObjectClass As Integer(,))
        Dim i As Integer

        If cDrawPicture.GetUbound(SelectedObjectClass, 0) = -1 Then
            Exit Sub
        End If
        ReDim OldSelectedObjectClass(1, cDrawPicture.GetUbound(SelectedObjectClass, 1))
        For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            OldSelectedObjectClass(0, i) = SelectedObjectClass(0, i)
            OldSelectedObjectClass(1, i) = SelectedObjectClass(1, i)
        Next
    End Sub

    ''' <summary>
    ''' Reports True when nothing is allocated, when the column counts differ, or when any type or
    ''' second value differs at the same column. A snapshot of two entries against a current
    ''' three-entry selection returns True at the bound check, without comparing any values.
    ''' </summary>
    Public Function SelectedObjectClassChanged(ByVal OldSelectedObjectClass As Integer(,)) As Boolean
        Dim i As Integer
        If cDrawPicture.GetUbound(SelectedObjectClass, 0) = -1 Then
            Return True
        End If
        If cDrawPicture.GetUbound(OldSelectedObjectClass, 1) <> cDrawPicture.GetUbound(SelectedObjectClass, 1) Then
            Return True
        End If
        For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            If OldSelectedObjectClass(0, i) <> SelectedObjectClass(0, i) Then
                Return True
            End If
            If OldSelectedObjectClass(1, i) <> SelectedObjectClass(1, i) Then
                Return True
            End If
        Next
        Return False
    End Function

    'マウスカーソルがハンドル位置にある
    Public Function IsCursorOnHandlePos() As Boolean
        ' True when any of the per-type handle-position variables is not mm_None. Or evaluates
        ' every term, but the result is the same as a short-circuit test.
        If ArrowHandlePos <> mArrowObject.EnumArrowHandlePos.mm_None Or _
            LineBalloonHandlePos <> mLineBalloonObject.BalloonHandlePos.mm_None Or _
            LeadHandlePos <> mLeadObject.EnumLeadHandlePos.mm_None Or _
            RectHandlePos <> mRectObject.EnumRectHandlePos.mm_None Or _
            TateTextHandlePos <> mYokoTextBoxObject.TextBoxHandlePos.mm_None Or _
                YokoTextHandlePos <> mYokoTextBoxObject.TextBoxHandlePos.mm_None Or
                    GroupRectHandlePos <> mRectObject.EnumRectHandlePos.mm_None Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Picks which form supplies the selected index. CommentInfo is used while it is shown and the
    ''' auto-shape form is not. The thumbnail editor always gives 0, and otherwise
    ''' frmBKBoardAutoShapeDraw is asked.
    ''' </summary>
    Public Function m_GetSelectedIndex() As Integer
        If cAlbum1.IsFormShown("CommentInfo") And Not IsfrmBKBoardAutoShapeDrawShown() Then
            m_GetSelectedIndex = CommentInfo.GetSelectedIndex()
        ElseIf cAlbum1.IsFormShown("frmThumbNailPicEdit") Then
            m_GetSelectedIndex = 0
        Else
            m_GetSelectedIndex = frmBKBoardAutoShapeDraw.GetSelectedIndex()
        End If
    End Function

    ''' <summary>
    ''' For a rectangle or ellipse with FlagSameWidthAndheight set, a corner drag keeps the offset
    ''' on a diagonal. Handles No1 and No5 copy pX into pY, and No3 and No7 use -pX. So pX 12 gives
    ''' pY 12 or -12. Other handles and types leave pY unchanged.
    ''' </summary>
    Public Sub SetPXPY(ByVal objClass As Object, ByRef pX As Single, ByRef pY As Single, ByVal tmpRectHandlePos As mRectObject.EnumRectHandlePos, ByVal ObjType As EnumObjectSelect)
        'UPGRADE_WARNING: オブジェクト objClass.FlagSameWidthAndheight の既定のプロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
        If (ObjType = mObjectCommon.EnumObjectSelect.mm_Ellipse Or ObjType = mObjectCommon.EnumObjectSelect.mm_Rect) _
            AndAlso objClass.FlagSameWidthAndheight Then
            Select Case tmpRectHandlePos
                Case mRectObject.EnumRectHandlePos.mm_No1Handle, mRectObject.EnumRectHandlePos.mm_No5Handle
                    pY = pX
                Case mRectObject.EnumRectHandlePos.mm_No3Handle, mRectObject.EnumRectHandlePos.mm_No7Handle
                    pY = -pX
            End Select
        End If
    End Sub

    ''' <summary>
    ''' For a rectangle or ellipse with FlagSameWidthAndheight set, side handles force a square. No2
    ''' and No6 make the width equal the height, and No4 and No8 make the height equal the width.
    ''' Example: X1 10, Y1 20, Y2 70 gives X2 60.
    ''' </summary>
    Public Sub SetX1Y1X2Y2(ByVal objClass As Object, ByRef X1 As Single, ByRef Y1 As Single, ByRef X2 As Single, ByRef Y2 As Single, ByVal tmpRectHandlePos As mRectObject.EnumRectHandlePos, ByVal ObjType As EnumObjectSelect)
        'UPGRADE_WARNING: オブジェクト objClass.FlagSameWidthAndheight の既定のプロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
        If (ObjType = mObjectCommon.EnumObjectSelect.mm_Ellipse Or ObjType = mObjectCommon.EnumObjectSelect.mm_Rect) _
            AndAlso objClass.FlagSameWidthAndheight Then
            Select Case tmpRectHandlePos
                Case mRectObject.EnumRectHandlePos.mm_No2Handle, mRectObject.EnumRectHandlePos.mm_No6Handle
                    X2 = X1 + (Y2 - Y1)
                Case mRectObject.EnumRectHandlePos.mm_No4Handle, mRectObject.EnumRectHandlePos.mm_No8Handle
                    Y2 = Y1 + (X2 - X1)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Draws a pW by pH rectangle of mFillColor onto pHDC at pL, pT at roughly half opacity. It
    ''' builds a 24-bit DIB section, fills it through a memory DC, and AlphaBlends that onto the
    ''' target. When the DIB cannot be created it returns before any DC or brush is made.
    ''' </summary>
    Public Sub DrawGDIAlphaBlend(ByVal pHDC As Integer, ByVal pL As Integer, ByVal pT As Integer, _
                                ByVal pW As Integer, ByVal pH As Integer, ByVal mFillColor As Integer)
        Dim bi As cPublicVar.BITMAPINFO
        Dim newHbitmap As Integer
        Dim newHdc As Integer
        Dim newHBrush As Integer
        Dim oldHBrush As Integer
        Dim oldbmp As Integer
        Dim BLEND As cAPIFunctions.BLENDFUNCTION
        Dim BLENDpointer As Integer
        Dim test As Integer
        Dim pvoid As Integer

        bi = New cPublicVar.BITMAPINFO
        ' GDI reads the header size from biSize, so it is set from the marshalled size of the
        ' header structure.
        bi.bmiHeader.biSize = Marshal.SizeOf(bi.bmiHeader)
        bi.bmiHeader.biBitCount = 24
        bi.bmiHeader.biHeight = pH
        bi.bmiHeader.biWidth = pW
        bi.bmiHeader.biPlanes = 1
        ' 0 is BI_RGB, meaning uncompressed pixels.
        bi.bmiHeader.biCompression = 0

        newHbitmap = cAPIFunctions.CreateDIBSection(pHDC, bi, 0, pvoid, 0, 0)

        Dim rect As cAPIFunctions.RECTEx
        If newHbitmap = 0 Then Exit Sub
        newHdc = cAPIFunctions.CreateCompatibleDC(pHDC)
        oldbmp = cAPIFunctions.SelectObject(newHdc, newHbitmap)
        cAPIFunctions.SetRect(rect, 0, 0, pW, pH)
        newHBrush = cAPIFunctions.CreateSolidBrush(mFillColor)        'FillColor
        oldHBrush = cAPIFunctions.SelectObject(newHdc, newHBrush)
        cAPIFunctions.FillRect(newHdc, rect, newHBrush)
        ' The brush is selected out before DeleteObject, because GDI does not delete an object
        ' that is still selected into a DC.
        cAPIFunctions.SelectObject(newHdc, oldHBrush)

        cAPIFunctions.DeleteObject(newHBrush)

        'Define blend function.
        BLEND.BlendOp = 0 'AC_SRC_OVER
        BLEND.BlendFlags = 0
        ' Integer division gives 255*128\255 = 32640\255 = 128, a constant alpha of about 50%
        ' applied to every pixel. AlphaFormat 0 means per-pixel alpha is ignored.
        BLEND.SourceConstantAlpha = 255 * 128 \ 255 ' alpha
        BLEND.AlphaFormat = 0

        'Pass blend function to bitmap structure.
        MoveMemoryBLENDFUNCTION(BLENDpointer, BLEND, 4)

        'Call the drawing function; the SourceConstantAlpha in blend
        'function controls the blend factor.
        test = cAPIFunctions.AlphaBlend(pHDC, pL, pT, pW, pH, newHdc, 0, 0, pW, pH, BLENDpointer)

        'Tidy up.
        cAPIFunctions.SelectObject(newHdc, oldbmp)
        ' The original bitmap is restored before the DC is deleted, so the DIB is no longer
        ' selected when it is freed.
        cAPIFunctions.DeleteDC(newHdc)
        cAPIFunctions.DeleteObject(newHbitmap)



    End Sub
    ''' <summary>
    ''' AlphaBlendPercent is a transparency percentage. It is scaled by the global
    ''' m_AlphaBlendAdjust percentage and clamped to 0 through 100, and the alpha becomes
    ''' 255*(1-p/100). For example, 60 with an adjustment of 100 gives alpha 102, 0 gives 255
    ''' (opaque) and 100 gives 0. The caller owns and must dispose the returned brush.
    ''' </summary>
    Public Function GetAlphaBlendSolidBrush(ByVal FlagAlphaBlend As Boolean, ByVal mFillColor As Integer, ByVal AlphaBlendPercent As Single) As SolidBrush
        If Not FlagAlphaBlend Then
            GetAlphaBlendSolidBrush = New SolidBrush(cAlbum2.ToColor(mFillColor))
        Else
            Dim R As Byte
            Dim G As Byte
            Dim B As Byte
            Dim tmpColor As Drawing.Color
            tmpColor = cAlbum2.ToColor(mFillColor)
            R = tmpColor.R
            G = tmpColor.G
            B = tmpColor.B
            AlphaBlendPercent *= cVB_ReportObject.m_AlphaBlendAdjust / 100.0F

            If AlphaBlendPercent < 0 Then
                AlphaBlendPercent = 0
            End If
            If AlphaBlendPercent > 100 Then
                AlphaBlendPercent = 100
            End If
            GetAlphaBlendSolidBrush = New SolidBrush(Color.FromArgb(CInt(255 * (1 - AlphaBlendPercent / 100)), R, G, B))
        End If

    End Function
    ''' <summary>
    ''' Pushes the measure's back colour and its rectangle font name, bold, size and colour onto
    ''' each of its arrows. The arrows are looked up in colArrow(0) by number string. ArrowObjNum is
    ''' zero-based with ArrowNum entries, and lookups that return Nothing are skipped.
    ''' </summary>
    Public Sub CopyArrowFontAttriFromMeasureObject(ByVal MeasureObject As cMeasure)
        Dim PrintObjNum As Integer
        Dim i As Integer
        Dim tmpObjClass As cLine
        If MeasureObject Is Nothing Then
            Exit Sub
        End If
        With MeasureObject
            For i = 1 To .ArrowNum
                PrintObjNum = .ArrowObjNum(i - 1)
                'UPGRADE_WARNING: colArrow(Index) コレクションの要素を強制的に変換すると、新しい既定のメンバにアクセスしようとする原因になります。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                tmpObjClass = colArrow(0).Item(PrintObjNum.ToString)
                If Not tmpObjClass Is Nothing Then
                    With tmpObjClass
                        .BackColorIndex = MeasureObject.BackColorIndex
                        .RectFontName = MeasureObject.RectFontName
                        .RectFontBold = MeasureObject.RectFontBold
                        .RectFontSize = MeasureObject.RectFontSize
                        .RectFontColorIndex = MeasureObject.RectFontColorIndex
                    End With
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Scans the selection for pole entries and returns the StartID of the first one whose StartID
    ''' is not -1. It returns -1 when no selected pole is linked. The collection index is fixed at
    ''' 0.
    ''' </summary>
    Public Function GetPoleLinkStartID() As Integer
        Dim i As Integer
        Dim tmpPoleObject As cPole
        Dim objType As EnumObjectSelect
        Dim Index As Integer
        Index = 0
        For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            objType = (SelectedObjectClass(0, i))
            Select Case objType
                Case EnumObjectSelect.mm_Pole
                    tmpPoleObject = GetSelectedObjectClass(Index, i)
                    If Not tmpPoleObject Is Nothing Then
                        If Not tmpPoleObject.StartID = -1 Then
                            Return tmpPoleObject.StartID
                        End If
                        tmpPoleObject = Nothing
                    End If
            End Select
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Counts the consecutive poles, from the link's start ID up to PoleNum(0), that share that
    ''' start ID, stopping at the first that does not. Example: start 3 with PoleNum 7, where pole 5
    ''' differs, gives 2. If all match, it gives 7-3+1 = 5. Poles that come back Nothing are passed
    ''' over but still count in the range.
    ''' </summary>
    Public Function GetPoleLinkNum() As Integer
        Dim i As Integer
        Dim Index As Integer
        Dim tmpPoleObject As cPole
        Dim tmpNum As Integer
        Dim StartNum As Integer
        Index = 0
        tmpNum = PoleNum(Index)
        StartNum = GetPoleLinkStartID()
        If StartNum = -1 Then
            Return 0
        End If
        For i = StartNum To tmpNum
            'UPGRADE_WARNING: colPole(Index) コレクションの要素を強制的に変換すると、新しい既定のメンバにアクセスしようとする原因になります。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
            tmpPoleObject = colPole(Index).Item(i.ToString)
            If Not tmpPoleObject Is Nothing Then
                If Not tmpPoleObject.StartID = StartNum Then
                    Return i - StartNum
                End If
            End If
        Next
        Return tmpNum - StartNum + 1
    End Function

    ''' <summary>
    ''' Adds one to the number recorded for this object in its group and, for lines and arrows, in
    ''' its measure. DecrementObjectNum also updates the background board's member list.
    ''' </summary>
    Public Sub IncrementObjectNum(ByVal Index As Integer, ByVal objClass As Object, ByVal objNum As Integer, ByVal objType As mObjectCommon.EnumObjectSelect)
        '自身が属している場合　同じっ
        '増える場合
        IncrementGroupedObjectNum(Index, objClass, objNum, objType)
        IncrementMeasuredObjectNum(Index, objClass, objNum, objType)
    End Sub

    ''' <summary>
    ''' Finds the group by the object's late-bound GroupObjNum. It increments only the first member
    ''' whose type and number both match, then exits, so a duplicate entry would keep its old
    ''' number.
    ''' </summary>
    Private Sub IncrementGroupedObjectNum(ByVal Index As Integer, ByVal objClass As Object, ByVal objNum As Integer, ByVal objType As mObjectCommon.EnumObjectSelect)
        Dim i As Integer
        Dim tmpObjClass As cGroup
        'UPGRADE_WARNING: オブジェクト objClass.FlagGrouped の既定のプロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
        If objClass.FlagGrouped Then
            Dim tmpNum As Integer
            'UPGRADE_WARNING: オブジェクト objClass.GroupObjNum の既定のプロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
            tmpNum = objClass.GroupObjNum
            'UPGRADE_WARNING: colGroup(Index) コレクションの要素を強制的に変換すると、新しい既定のメンバにアクセスしようとする原因になります。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
            tmpObjClass = colGroup(Index).Item(tmpNum.ToString)
            If Not tmpObjClass Is Nothing Then
                'UPGRADE_WARNING: オブジェクト tmpObjClass.MemberNum の既定のプロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                For i = 0 To tmpObjClass.MemberNum - 1
                    If tmpObjClass.MemberClass(i) = objType And tmpObjClass.MemberObjNum(i) = objNum Then
                        tmpObjClass.MemberObjNum(i) = tmpObjClass.MemberObjNum(i) + 1
                        Exit Sub
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only lines and arrows are checked. Lines adjust LineObjNum and arrows adjust ArrowObjNum in
    ''' the measure found through MeasureObjNum, and only the first matching slot changes.
    ''' </summary>
    Private Sub IncrementMeasuredObjectNum(ByVal Index As Integer, ByVal objClass As Object, ByVal objNum As Integer, ByVal objType As mObjectCommon.EnumObjectSelect)
        Dim i As Integer
        Dim tmpObjClass As cMeasure
        Dim tmpNum As Integer
        Dim MAX As Integer
        If objType = EnumObjectSelect.mm_Line Then
            'UPGRADE_WARNING: オブジェクト objClass.FlagMeasured の既定のプロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
            If objClass.FlagMeasured Then
                'UPGRADE_WARNING: オブジェクト objClass.MeasureObjNum の既定のプロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                tmpNum = objClass.MeasureObjNum
                'UPGRADE_WARNING: colMeasure(Index) コレクションの要素を強制的に変換すると、新しい既定のメンバにアクセスしようとする原因になります。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                tmpObjClass = colMeasure(Index).Item(tmpNum.ToString)
                If Not tmpObjClass Is Nothing Then
                    MAX = tmpObjClass.LineNum - 1
                    For i = 0 To MAX
                        If tmpObjClass.LineObjNum(i) = objNum Then
                            tmpObjClass.LineObjNum(i) += 1
                            Exit Sub
                        End If
                    Next
                End If
            End If
        ElseIf objType = EnumObjectSelect.mm_Arrow Then
            'UPGRADE_WARNING: オブジェクト objClass.FlagMeasured の既定のプロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
            If objClass.FlagMeasured Then
                'UPGRADE_WARNING: オブジェクト objClass.MeasureObjNum の既定のプロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                tmpNum = objClass.MeasureObjNum
                'UPGRADE_WARNING: colMeasure(Index) コレクションの要素を強制的に変換すると、新しい既定のメンバにアクセスしようとする原因になります。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                tmpObjClass = colMeasure(Index).Item(tmpNum.ToString)
                If Not tmpObjClass Is Nothing Then
                    MAX = tmpObjClass.ArrowNum - 1
                    For i = 0 To MAX
                        If tmpObjClass.ArrowObjNum(i) = objNum Then
                            tmpObjClass.ArrowObjNum(i) += 1
                            Exit Sub
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lowers by one every stored reference to this object in its group, its measure and the
    ''' current background board, in that order.
    ''' </summary>
    Public Sub DecrementObjectNum(ByVal Index As Integer, ByVal objClass As Object, ByVal objNum As Integer, ByVal objType As mObjectCommon.EnumObjectSelect)
        DecrementGroupedObjectNum(Index, objClass, objNum, objType)
        DecrementMeasuredObjectNum(Index, objClass, objNum, objType)
        DecrementClipPicObjectNum(Index, objClass, objNum, objType)
    End Sub

    ''' <summary>
    ''' Mirrors IncrementGroupedObjectNum but subtracts one from the first member matching both type
    ''' and number.
    ''' </summary>
    Private Sub DecrementGroupedObjectNum(ByVal Index As Integer, ByVal objClass As Object, ByVal objNum As Integer, ByVal objType As mObjectCommon.EnumObjectSelect)
        Dim i As Integer
        Dim tmpObjClass As cGroup
        'UPGRADE_WARNING: オブジェクト objClass.FlagGrouped の既定のプロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
        If objClass.FlagGrouped Then
            Dim tmpNum As Integer
            'UPGRADE_WARNING: オブジェクト objClass.GroupObjNum の既定のプロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
            tmpNum = objClass.GroupObjNum
            'UPGRADE_WARNING: colGroup(Index) コレクションの要素を強制的に変換すると、新しい既定のメンバにアクセスしようとする原因になります。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
            tmpObjClass = colGroup(Index).Item(tmpNum.ToString)
            If Not tmpObjClass Is Nothing Then
                'UPGRADE_WARNING: オブジェクト tmpObjClass.MemberNum の既定のプロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                For i = 0 To tmpObjClass.MemberNum - 1
                    If tmpObjClass.MemberClass(i) = objType And tmpObjClass.MemberObjNum(i) = objNum Then
                        tmpObjClass.MemberObjNum(i) = tmpObjClass.MemberObjNum(i) - 1
                        Exit Sub
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors IncrementMeasuredObjectNum for lines and arrows, subtracting one from the first
    ''' matching slot.
    ''' </summary>
    Private Sub DecrementMeasuredObjectNum(ByVal Index As Integer, ByVal objClass As Object, ByVal objNum As Integer, ByVal objType As mObjectCommon.EnumObjectSelect)
        Dim i As Integer
        Dim tmpObjClass As cMeasure
        Dim tmpNum As Integer
        Dim MAX As Integer
        If objType = EnumObjectSelect.mm_Line Then
            'UPGRADE_WARNING: オブジェクト objClass.FlagMeasured の既定のプロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
            If objClass.FlagMeasured Then
                'UPGRADE_WARNING: オブジェクト objClass.MeasureObjNum の既定のプロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                tmpNum = objClass.MeasureObjNum
                'UPGRADE_WARNING: colMeasure(Index) コレクションの要素を強制的に変換すると、新しい既定のメンバにアクセスしようとする原因になります。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                tmpObjClass = colMeasure(Index).Item(tmpNum.ToString)
                If Not tmpObjClass Is Nothing Then
                    MAX = tmpObjClass.LineNum - 1
                    For i = 0 To MAX
                        If tmpObjClass.LineObjNum(i) = objNum Then
                            tmpObjClass.LineObjNum(i) -= 1
                            Exit Sub
                        End If
                    Next
                End If
            End If
        ElseIf objType = EnumObjectSelect.mm_Arrow Then
            'UPGRADE_WARNING: オブジェクト objClass.FlagMeasured の既定のプロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
            If objClass.FlagMeasured Then
                'UPGRADE_WARNING: オブジェクト objClass.MeasureObjNum の既定のプロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                tmpNum = objClass.MeasureObjNum
                'UPGRADE_WARNING: colMeasure(Index) コレクションの要素を強制的に変換すると、新しい既定のメンバにアクセスしようとする原因になります。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                tmpObjClass = colMeasure(Index).Item(tmpNum.ToString)
                If Not tmpObjClass Is Nothing Then
                    MAX = tmpObjClass.ArrowNum - 1
                    For i = 0 To MAX
                        If tmpObjClass.ArrowObjNum(i) = objNum Then
                            tmpObjClass.ArrowObjNum(i) -= 1
                            Exit Sub
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works on the clip picture returned by GetBKBoardObject for Index. It does nothing when that
    ''' clip or its board is missing, or when the object's late-bound FlagBKBoard is false.
    ''' Otherwise the first board member matching both type and number is decremented.
    ''' </summary>
    Private Sub DecrementClipPicObjectNum(ByVal Index As Integer, ByVal objClass As Object, ByVal objNum As Integer, ByVal objType As mObjectCommon.EnumObjectSelect)
        Dim i As Integer
        Dim tmpObjClass As cClipPic
        tmpObjClass = GetBKBoardObject(Index)
        If tmpObjClass Is Nothing Then
            Exit Sub
        End If
        If tmpObjClass.m_cBKBoard Is Nothing Then
            Exit Sub
        End If
        'UPGRADE_WARNING: オブジェクト objClass.FlagBKBoard の既定のプロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
        If objClass.FlagBKBoard Then
            For i = 0 To tmpObjClass.m_cBKBoard.MemberNum - 1
                If tmpObjClass.m_cBKBoard.MemberClass(i) = objType And tmpObjClass.m_cBKBoard.MemberObjNum(i) = objNum Then
                    tmpObjClass.m_cBKBoard.MemberObjNum(i) = tmpObjClass.m_cBKBoard.MemberObjNum(i) - 1
                    Exit Sub
                End If
            Next
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Returns the largest underlying value of the given enum, and the arrays above add one to it
    ''' for their element count. Example: values 0 to 20 give 20 and 21-element arrays. An enum with
    ''' no members would return Integer.MinValue.
    ''' </summary>
    Public Function GetMaxEnumObjectSelect(ByVal _Enum As Type) As Integer
        Dim rVal As Integer = Integer.MinValue
        Dim value As Integer

        For Each value In [Enum].GetValues(_Enum)
            If value > rVal Then rVal = value
        Next
        Return rVal
    End Function


End Module
End Namespace

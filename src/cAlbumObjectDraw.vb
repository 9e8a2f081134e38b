Option Strict Off
Option Explicit On
Imports System.IO
Namespace FreePhotomasterPro.NET
''' <summary>
''' The drawing objects of the whole album: the object collections of the album (pictures, Index
''' 0, and sketches, Index 1), keyed (picture number - 1) * 1000 + object number; the settings of
''' the shooting-date label (撮影日) and of picture extraction; the size of a picture frame on its
''' page; and the drawing of one picture's objects in z-order.
''' </summary>
Module cAlbumObjectDraw

    ''' <summary>
    ''' The window a picture is shown in.
    ''' </summary>
    Public Enum PictureFrom
        MM_FromThumbnail = 0
        MM_FromAlbum = 1
        MM_FromCommentInfo = 2
    End Enum

    ''' <summary>
    ''' The corner of the picture where the shooting-date label goes (order of the format dialog's
    ''' list).
    ''' </summary>
    Public Enum SATUEIBIArrange
        MM_LeftDown = 0
        MM_LeftUp = 1
        MM_RightDown = 2
        MM_RightUp = 3
    End Enum

    Public Enum EnumAlbumExtractSaveSize
        MM_OriginalSize = 0
        MM_ResizedSize = 1
    End Enum

    Public Enum EnumAlbumExtractSaveTarget
        MM_AllAlbumPicture = 0
        MM_SelectedAlbumPicture = 1
    End Enum

    ''' <summary>
    ''' Which objects: those on the pictures (Index 0) or those on the sketches (豆図, Index 1).
    ''' </summary>
    Public Enum EnumObjectKind
        otPicture = 0
        otMamezu = 1
    End Enum

    ''' <summary>
    ''' The sub-folder of the album data folder that holds the pasted pictures; it ends with the
    ''' path separator.
    ''' </summary>
    Public ClipFolder As String = "clipboard" & Path.DirectorySeparatorChar

    Public m_colYokoTextBox(1) As Hashtable
    Public m_colTateTextBox(1) As Hashtable
    Public m_colArrow(1) As Hashtable
    Public m_colEllipse(1) As Hashtable
    Public m_colRect(1) As Hashtable
    Public m_colLine(1) As Hashtable
    Public m_colBrackets(1) As Hashtable
    Public m_colCurlyBrace(1) As Hashtable
    Public m_colLeftBracket(1) As Hashtable
    Public m_colClipPic(1) As Hashtable
    Public m_colLineBalloon(1) As Hashtable
    Public m_colPolygon(1) As Hashtable
    Public m_colPole(1) As Hashtable
    Public m_colGroup(1) As Hashtable
    Public m_colMeasure(1) As Hashtable
    Public m_colLead(1) As Hashtable
    Public m_colAddLine(1) As Hashtable

    ''' <summary>
    ''' The shooting-date label: 0 shows the picture's shooting date in format
    ''' m_SATUEIBIFormatIndex (with m_strPrefix in front when m_CheckPrefixIndex is 1), otherwise
    ''' the fixed text m_strFormat; m_OptInsertTargetIndex 0 labels the selected pictures only.
    ''' </summary>
    Public m_OptPicInfoIndex As Integer
    Public m_OptInsertTargetIndex As Integer
    Public m_CheckPrefixIndex As Integer
    Public m_strPrefix As String = "撮影日"
    Public m_strFormat As String = String.Empty
    Public m_SATUEIBIFormatIndex As Integer = 2
    Public m_SATUEIBIArrangeIndex As Integer = SATUEIBIArrange.MM_RightDown
    Public m_SATUEIBIFontNameIndex As Integer = 2
    Public m_SATUEIBIFlagFontBold As Boolean
    Public m_SATUEIBIFontSizeIndex As Integer
    Public m_SATUEIBIFontColorIndex As Integer = 16
    Public m_SATUEIBIBackColorIndex As Integer = -1
    Public m_SATUEIBICallFrom As PictureFrom
    ''' <summary>
    ''' Whether the label's background is blended (1) and by how much (percent transparent).
    ''' </summary>
    Public m_AlphaBlend As Integer
    Public m_AlphaBlendPercent As Single = 60

    ''' <summary>
    ''' Extraction of the album's pictures to a folder.
    ''' </summary>
    Public m_AlbumExtractSaveFolderPath As String = String.Empty
    Public m_InitialAlbumExtractSaveFolderName As String = "写真抽出"
    Public m_AlbumExtractSaveTarget As EnumAlbumExtractSaveTarget
    Public m_AlbumExtractSaveSize As EnumAlbumExtractSaveSize
    Public m_AlbumExtractSaveQuality As Integer = 90
    Public m_AlbumExtractSubSampling As EnumSubSampling
    Public m_AlbumSaveExt As String = ".jpg"

    ''' <summary>
    ''' A date in format m_SATUEIBIFormatIndex: 0 era (令和1年06月16日), 1 2008年06月16日,
    ''' 2 2008/06/16, 3 06月16日, 4 2008/06/16  15:30, 5 06月16日 15時30分.
    ''' </summary>
    Public Function GetFormattedDate(ByVal strYear As String, ByVal strMonth As String, ByVal strDay As String, _
                                     ByVal strHour As String, ByVal strMinute As String) As String
        Dim y As Integer = CInt(Val(strYear)), mo As Integer = CInt(Val(strMonth)), d As Integer = CInt(Val(strDay))
        Dim h As Integer = CInt(Val(strHour)), mi As Integer = CInt(Val(strMinute))
        Dim MM As String = mo.ToString("00"), DD As String = d.ToString("00")
        Select Case m_SATUEIBIFormatIndex
            Case 0
                Dim dt As Date
                Try
                    dt = New Date(y, Math.Max(1, mo), Math.Max(1, d))
                    Dim jc As New Globalization.JapaneseCalendar
                    Dim eras() As String = {"明治", "大正", "昭和", "平成", "令和"}
                    Dim era As Integer = jc.GetEra(dt)
                    Dim eraName As String = If(era >= 1 And era <= eras.Length, eras(era - 1), "")
                    Return eraName & jc.GetYear(dt).ToString & "年" & MM & "月" & DD & "日"
                Catch
                    Return y.ToString & "年" & MM & "月" & DD & "日"
                End Try
            Case 1
                Return y.ToString & "年" & MM & "月" & DD & "日"
            Case 3
                Return MM & "月" & DD & "日"
            Case 4
                Return y.ToString & "/" & MM & "/" & DD & "  " & h.ToString("00") & ":" & mi.ToString("00")
            Case 5
                Return MM & "月" & DD & "日 " & h.ToString("00") & "時" & mi.ToString("00") & "分"
            Case Else
                Return y.ToString & "/" & MM & "/" & DD
        End Select
    End Function

    ''' <summary>
    ''' The shooting-date label of album picture PicNum: its EXIF shooting date in the chosen
    ''' format, with the prefix when it is switched on; empty when the picture has no date.
    ''' </summary>
    Public Function GetFormattedSATUEIBI(ByVal PicNum As Integer) As String
        Dim strFile As String
        Try
            strFile = cPublicVar.m_AlbumTempDataFolderPath & cPublicVar.PicArray(PicNum)
        Catch
            Return String.Empty
        End Try
        Dim s As String = mAlbumPictureSort.GetPictureDate(strFile, String.Empty)
        If s Is Nothing OrElse s.Trim.Length < 10 Then Return String.Empty
        ' EXIF form "yyyy:MM:dd HH:mm:ss"
        Dim parts() As String = s.Trim.Split(New Char() {":"c, " "c, "/"c, "-"c}, StringSplitOptions.RemoveEmptyEntries)
        If parts.Length < 3 Then Return String.Empty
        Dim hh As String = If(parts.Length > 3, parts(3), "0")
        Dim mi As String = If(parts.Length > 4, parts(4), "0")
        Dim strDate As String = GetFormattedDate(parts(0), parts(1), parts(2), hh, mi)
        If m_CheckPrefixIndex = 1 Then strDate = m_strPrefix & Space(1) & strDate
        Return strDate
    End Function

    ''' <summary>
    ''' The object counts of album picture PicNum for Index, one per kind in z-order search.
    ''' </summary>
    Private Function ObjectCountTable(ByVal Index As Integer, ByVal PicNum As Integer) As KeyValuePair(Of EnumObjectSelect, Hashtable)()
        Return New KeyValuePair(Of EnumObjectSelect, Hashtable)() { _
            New KeyValuePair(Of EnumObjectSelect, Hashtable)(EnumObjectSelect.mm_YokoTextBox, m_colYokoTextBox(Index)), _
            New KeyValuePair(Of EnumObjectSelect, Hashtable)(EnumObjectSelect.mm_TateTextBox, m_colTateTextBox(Index)), _
            New KeyValuePair(Of EnumObjectSelect, Hashtable)(EnumObjectSelect.mm_Arrow, m_colArrow(Index)), _
            New KeyValuePair(Of EnumObjectSelect, Hashtable)(EnumObjectSelect.mm_Ellipse, m_colEllipse(Index)), _
            New KeyValuePair(Of EnumObjectSelect, Hashtable)(EnumObjectSelect.mm_Rect, m_colRect(Index)), _
            New KeyValuePair(Of EnumObjectSelect, Hashtable)(EnumObjectSelect.mm_Line, m_colLine(Index)), _
            New KeyValuePair(Of EnumObjectSelect, Hashtable)(EnumObjectSelect.mm_Brackets, m_colBrackets(Index)), _
            New KeyValuePair(Of EnumObjectSelect, Hashtable)(EnumObjectSelect.mm_CurlyBrace, m_colCurlyBrace(Index)), _
            New KeyValuePair(Of EnumObjectSelect, Hashtable)(EnumObjectSelect.mm_LeftBracket, m_colLeftBracket(Index)), _
            New KeyValuePair(Of EnumObjectSelect, Hashtable)(EnumObjectSelect.mm_ClipPic, m_colClipPic(Index)), _
            New KeyValuePair(Of EnumObjectSelect, Hashtable)(EnumObjectSelect.mm_LineBalloon, m_colLineBalloon(Index)), _
            New KeyValuePair(Of EnumObjectSelect, Hashtable)(EnumObjectSelect.mm_Polygon, m_colPolygon(Index)), _
            New KeyValuePair(Of EnumObjectSelect, Hashtable)(EnumObjectSelect.mm_Pole, m_colPole(Index)), _
            New KeyValuePair(Of EnumObjectSelect, Hashtable)(EnumObjectSelect.mm_Lead, m_colLead(Index))}
    End Function

    Private Function CountOf(ByVal ObjType As EnumObjectSelect, ByVal Index As Integer, ByVal PicNum As Integer) As Integer
        Try
            Select Case ObjType
                Case EnumObjectSelect.mm_YokoTextBox : Return cAlbumObjectArray.YokoTextBoxArray(Index, PicNum)
                Case EnumObjectSelect.mm_TateTextBox : Return cAlbumObjectArray.TateTextBoxArray(Index, PicNum)
                Case EnumObjectSelect.mm_Arrow : Return cAlbumObjectArray.ArrowArray(Index, PicNum)
                Case EnumObjectSelect.mm_Ellipse : Return cAlbumObjectArray.EllipseArray(Index, PicNum)
                Case EnumObjectSelect.mm_Rect : Return cAlbumObjectArray.RectArray(Index, PicNum)
                Case EnumObjectSelect.mm_Line : Return cAlbumObjectArray.LineArray(Index, PicNum)
                Case EnumObjectSelect.mm_Brackets : Return cAlbumObjectArray.BracketsArray(Index, PicNum)
                Case EnumObjectSelect.mm_CurlyBrace : Return cAlbumObjectArray.CurlyBraceArray(Index, PicNum)
                Case EnumObjectSelect.mm_LeftBracket : Return cAlbumObjectArray.LeftBracketArray(Index, PicNum)
                Case EnumObjectSelect.mm_ClipPic : Return cAlbumObjectArray.ClipPicArray(Index, PicNum)
                Case EnumObjectSelect.mm_LineBalloon : Return cAlbumObjectArray.LineBalloonArray(Index, PicNum)
                Case EnumObjectSelect.mm_Polygon : Return cAlbumObjectArray.PolygonArray(Index, PicNum)
                Case EnumObjectSelect.mm_Pole : Return cAlbumObjectArray.PoleArray(Index, PicNum)
                Case EnumObjectSelect.mm_Lead : Return cAlbumObjectArray.LeadArray(Index, PicNum)
            End Select
        Catch
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' True when album picture PicNum has any drawing object (on the picture for Index 0, on its
    ''' sketch for Index 1).
    ''' </summary>
    Public Function IsObjectExists(ByVal Index As Integer, ByVal PicNum As Integer) As Boolean
        For Each kv In ObjectCountTable(Index, PicNum)
            If CountOf(kv.Key, Index, PicNum) > 0 Then Return True
        Next
        Try
            If cAlbumObjectArray.AddLineArray(Index, PicNum) > 0 Then Return True
        Catch
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The highest z-order among the objects of album picture PicNum (0 when it has none).
    ''' </summary>
    Public Function GetMaxZorder(ByVal Index As Integer, ByVal PicNum As Integer) As Integer
        Dim maxZ As Integer = 0
        For Each kv In ObjectCountTable(Index, PicNum)
            If kv.Value Is Nothing Then Continue For
            For k As Integer = 1 To CountOf(kv.Key, Index, PicNum)
                Dim o As Object = kv.Value(CStr((PicNum - 1) * cAlbumObjectArray.ObjectNumPerPic + k))
                If o IsNot Nothing AndAlso o.Zorder > maxZ Then maxZ = o.Zorder
            Next k
        Next
        Return maxZ
    End Function

    ''' <summary>
    ''' Fills KeyorderArray and ObjectSelectArray (sized to GetMaxZorder) so that entry z - 1 is
    ''' the object number and kind of the object with z-order z of album picture PicNum; entries
    ''' with no object keep 0. Blackboard members are left out.
    ''' </summary>
    Public Sub MakeObjectDrawOrder(ByVal Index As Integer, ByVal PicNum As Integer, ByRef KeyorderArray() As Integer, ByRef ObjectSelectArray() As EnumObjectSelect)
        For Each kv In ObjectCountTable(Index, PicNum)
            If kv.Value Is Nothing Then Continue For
            For k As Integer = 1 To CountOf(kv.Key, Index, PicNum)
                Dim o As Object = kv.Value(CStr((PicNum - 1) * cAlbumObjectArray.ObjectNumPerPic + k))
                If o Is Nothing Then Continue For
                ' Blackboard members sit in the board's own coordinates and are drawn inside
                ' the board picture (mBKBoard.MakeMetaBKBoard), not on the photo.
                If o.FlagBKBoard Then Continue For
                Dim z As Integer = o.Zorder
                If z >= 1 AndAlso KeyorderArray IsNot Nothing AndAlso z - 1 <= KeyorderArray.GetUpperBound(0) Then
                    KeyorderArray(z - 1) = k
                    ObjectSelectArray(z - 1) = kv.Key
                End If
            Next k
        Next
    End Sub

    ''' <summary>
    ''' Draws object KeyOrder of kind ObjectSelect of album picture PicNum at scale tmpPageScale,
    ''' offset by the destination rectangle and (Xorg, Yorg). g and pHDC are the pair the caller
    ''' draws through; both are taken back for the caller when a GDI+ drawing needs the Graphics.
    ''' </summary>
    Public Sub DrawAlbumObjectByZorder(ByVal Index As Integer, ByVal PicNum As Integer, ByRef g As Graphics, ByRef pHDC As Integer, _
                                       ByVal tmpPageScale As Single, ByVal TotalIndex As Integer, ByVal KeyOrder As Integer, _
                                       ByVal ObjectSelect As EnumObjectSelect, ByVal PicRect As RECTEx, _
                                       ByVal Xorg As Single, ByVal Yorg As Single)
        If KeyOrder <= 0 Then Exit Sub
        Dim col As Hashtable = Nothing
        For Each kv In ObjectCountTable(Index, PicNum)
            If kv.Key = ObjectSelect Then col = kv.Value
        Next
        If col Is Nothing Then Exit Sub
        Dim obj As Object = col(CStr((PicNum - 1) * cAlbumObjectArray.ObjectNumPerPic + KeyOrder))
        If obj Is Nothing Then Exit Sub
        Dim x As Single = PicRect.intLeft + Xorg
        Dim y As Single = PicRect.intTop + Yorg
        Select Case ObjectSelect
            Case EnumObjectSelect.mm_Brackets
                DrawBrackets(pHDC, tmpPageScale, obj, PicRect, x, y)
            Case EnumObjectSelect.mm_CurlyBrace
                DrawCurlyBrace(pHDC, tmpPageScale, obj, PicRect, x, y)
            Case EnumObjectSelect.mm_LeftBracket
                DrawLeftBracket(pHDC, tmpPageScale, obj, PicRect, x, y)
            Case EnumObjectSelect.mm_ClipPic
                DrawClipPic(pHDC, tmpPageScale, obj, x, y)
            Case Else
                g.ReleaseHdc(pHDC)
                mObjectCommon.SetAntiAlias(g)
                Select Case ObjectSelect
                    Case EnumObjectSelect.mm_YokoTextBox : GDIPlusDrawYokoText(g, tmpPageScale, obj, x, y)
                    Case EnumObjectSelect.mm_TateTextBox : GDIPLusmTateTextBoxDraw.GDIPlusDrawTateText(g, tmpPageScale, obj, x, y)
                    Case EnumObjectSelect.mm_Arrow, EnumObjectSelect.mm_Line : GDIPlusDrawLineEx(g, tmpPageScale, obj, x, y)
                    Case EnumObjectSelect.mm_Ellipse : GDIPlusmEllipseDraw.GDIPlusDrawEllipse(g, tmpPageScale, obj, x, y)
                    Case EnumObjectSelect.mm_Rect : GDIPlusDrawRect(g, tmpPageScale, obj, x, y)
                    Case EnumObjectSelect.mm_LineBalloon : GDIPlusDrawLineBalloon(g, tmpPageScale, obj, x, y, True)
                    Case EnumObjectSelect.mm_Polygon : mPolygonObject.DrawPolygon(g, tmpPageScale, obj, x, y)
                    Case EnumObjectSelect.mm_Pole : DrawPole(g, tmpPageScale, obj, x, y)
                    Case EnumObjectSelect.mm_Lead : GDIPlusDrawLead(g, tmpPageScale, obj, x, y)
                End Select
                pHDC = g.GetHdc().ToInt32
        End Select
    End Sub

    ''' <summary>
    ''' Draws the drawing objects of album picture PicNum in z-order on g, at scale tmpPageScale
    ''' from the picture's frame, whose top left lies at (Xorg, Yorg); W and H are the size of the
    ''' surface drawn on.
    ''' </summary>
    Public Sub DrawPictureObjects(ByVal g As Graphics, ByVal PicNum As Integer, ByVal tmpPageScale As Single, _
                                  ByVal Xorg As Single, ByVal Yorg As Single, ByVal W As Integer, ByVal H As Integer)
        If Not IsObjectExists(EnumObjectKind.otPicture, PicNum) Then Exit Sub
        Dim n As Integer = GetMaxZorder(EnumObjectKind.otPicture, PicNum)
        If n < 1 Then Exit Sub
        Dim keys(n - 1) As Integer
        Dim kinds(n - 1) As EnumObjectSelect
        MakeObjectDrawOrder(EnumObjectKind.otPicture, PicNum, keys, kinds)
        Dim rc As RECTEx
        cAPIFunctions.SetRect(rc, 0, 0, W, H)
        mObjectCommon.SetAntiAlias(g)
        Dim pHDC As Integer = g.GetHdc().ToInt32
        Try
            For i As Integer = 0 To n - 1
                DrawAlbumObjectByZorder(EnumObjectKind.otPicture, PicNum, g, pHDC, tmpPageScale, PicNum - 1, keys(i), kinds(i), rc, Xorg, Yorg)
            Next i
        Finally
            g.ReleaseHdc(pHDC)
        End Try
    End Sub

    ''' <summary>
    ''' Saves album picture PicNum with its drawing objects on it as strSavePath, at the picture's
    ''' own size: the objects lie on the picture's frame as the album shows them, the frame scaled
    ''' so that the picture in it has its own size (what lies outside the picture is cut off). The
    ''' extension of strSavePath gives the format; a JPEG takes the extraction quality and
    ''' subsampling and the picture's EXIF. True when the file was written.
    ''' </summary>
    Public Function SaveAlbumPictureWithObjects(ByVal PicNum As Integer, ByVal strSavePath As String) As Boolean
        Dim strFile As String = cPublicVar.m_AlbumTempDataFolderPath & cPublicVar.PicArray(PicNum)
        Dim hBitmap, bW, bH As Integer
        If cDrawPicture.DrawPic(strFile, hBitmap, 0, 0, False, bW, bH) <> 0 Or hBitmap = 0 Then Return False
        Dim hSave As Integer = 0
        Try
            Dim frame As SizeF
            GetAlbumPictureSize(cPageAttribute.GetPicPageNum(PicNum), frame, cPublicVar.m_FlagPaperSize, True)
            If frame.Width <= 0 Or frame.Height <= 0 Then frame = New SizeF(bW, bH)
            Dim L, T, PW, PH As Single
            cPictureShow.PicRectPictureShow(L, PW, T, PH, bW, bH, frame.Height, frame.Width, 1.0F)
            If cDrawPicture.GetUbound(cPicSizeRate.m_PicSizeRates, 0) >= PicNum AndAlso cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignH, 0) >= PicNum _
               AndAlso cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignV, 0) >= PicNum Then
                cPicSizeRate.GetPicSizeRateLocation(L, T, PW, PH, frame.Width, frame.Height, cPicSizeRate.m_PicSizeRates(PicNum), cPicSizeRate.m_PicAlignH(PicNum), cPicSizeRate.m_PicAlignV(PicNum))
            End If
            Dim s As Single = If(PW > 0, bW / PW, 1.0F)
            Using src As Bitmap = cDrawPicture.GetBitmapImage(hBitmap), canvas As New Bitmap(bW, bH, Imaging.PixelFormat.Format24bppRgb)
                If src.HorizontalResolution > 0 And src.VerticalResolution > 0 Then canvas.SetResolution(src.HorizontalResolution, src.VerticalResolution)
                Using g As Graphics = Graphics.FromImage(canvas)
                    g.DrawImage(src, 0, 0, bW, bH)
                    DrawPictureObjects(g, PicNum, s, -L * s, -T * s, bW, bH)
                End Using
                Dim w, h, bc As Integer
                hSave = cDrawPicture.GethBitmapFromImage(canvas, w, h, bc)
            End Using
            If hSave = 0 Then Return False
            Return cDrawPicture.ViewSaveOverWriteEx(hSave, strFile, strSavePath, m_AlbumExtractSaveQuality, m_AlbumExtractSubSampling, True, False, False, 0)
        Finally
            cAPIFunctions.DeleteObject(hBitmap)
            If hSave <> 0 Then cAPIFunctions.DeleteObject(hSave)
        End Try
    End Function

    ''' <summary>
    ''' Paper width and height in mm of paper kind PaperKind (portrait; a landscape kind swaps
    ''' them).
    ''' </summary>
    Private Function GetPaperMillSize(ByVal PageNum As Integer) As SizeF
        Dim w, h As Single
        Dim kind As String = cPageAttribute.GetPaperSize(PageNum)
        If kind.StartsWith("A3") Then
            w = 297 : h = 420
        ElseIf kind.StartsWith("B4") Then
            w = 257 : h = 364
        ElseIf kind.StartsWith("B5") Then
            w = 182 : h = 257
        ElseIf kind.StartsWith("A4") Then
            w = 210 : h = 297
        Else
            w = cPublicVar.mUserYoko : h = cPublicVar.mUserTate
            If w <= 0 Or h <= 0 Then
                w = 210 : h = 297
            End If
        End If
        If cPageAttribute.GetPagePortrait(PageNum) = 1 Then Return New SizeF(Math.Max(w, h), Math.Min(w, h))
        Return New SizeF(Math.Min(w, h), Math.Max(w, h))
    End Function

    ''' <summary>
    ''' The size (pixels at 100%) of a picture frame on album page PageNum, laid out as the layout
    ''' settings do: the rows share the height left by margins, header and footer, the columns the
    ''' width left by margins and comment columns, and the picture takes the smaller of the two
    ''' fits at its aspect ratio (tmnRatio = width / height).
    ''' </summary>
    Public Sub GetAlbumPictureSize(ByVal PageNum As Integer, ByRef PictureSize As SizeF, ByVal FlagPaperSize As Integer, ByVal FlagPrint As Boolean)
        Try
            Dim paper As SizeF = GetPaperMillSize(PageNum)
            Dim pn As Integer = PageNum
            If pn < 1 Or pn > cDrawPicture.GetUbound(cPublicVar.tmPageInfo, 0) Then pn = 1
            Dim sel As Integer = cPublicVar.tmPageInfo(pn).tmFlagSelectedPaper
            Dim tate As Integer = Math.Max(1, cPageAttribute.GetTateNum(PageNum))
            Dim yoko As Integer = Math.Max(1, cPageAttribute.GetYokoNum(PageNum))
            Dim headH As Single = If(cPageAttribute.GetFlagHeader(PageNum), cPageAttribute.GetHeadH(PageNum) + cPageAttribute.GetHPV(PageNum), 0)
            Dim footH As Single = If(cPageAttribute.GetFlagFooter(PageNum), cPageAttribute.GetFootH(PageNum) + cPageAttribute.GetFPV(PageNum), 0)
            Dim marginL As Single = cPublicVar.Lmargin(sel), marginR As Single = cPublicVar.Rmargin(sel)
            Dim marginU As Single = cPublicVar.Umargin(sel), marginD As Single = cPublicVar.Dmargin(sel)
            Dim ppv As Single = cPageAttribute.GetPPV(PageNum), pph As Single = cPageAttribute.GetPPH(PageNum)
            Dim ratio As Single = cPageAttribute.GetnRatio(PageNum)
            If ratio <= 0 Then ratio = 4.0F / 3.0F
            Dim pch As Single = 0, cmin As Single = 0
            If cPageAttribute.GetFlagTitle(PageNum) Or cPageAttribute.GetFlagComment(PageNum) Then
                pch = cPageAttribute.GetPCH(PageNum)
                cmin = cPageAttribute.GetCommentMinW(PageNum)
            End If
            Dim PHn As Single = (paper.Height - (tate - 1) * ppv - marginU - marginD - headH - footH) / tate
            Dim PWn As Single = PHn * ratio
            Dim FreeW As Single = (paper.Width - marginL - marginR - yoko * (cmin + pch) - (yoko - 1) * pph) / yoko
            Dim PW, PH As Single
            If PWn <= FreeW Then
                PW = PWn : PH = PHn
            Else
                PW = FreeW : PH = FreeW / ratio
            End If
            If PW < 0 Then PW = 0
            If PH < 0 Then PH = 0
            PictureSize = New SizeF(PW * cPublicVar.CMillToPixelX, PH * cPublicVar.CMillToPixelY)
        Catch
            PictureSize = New SizeF(0, 0)
        End Try
    End Sub

    ''' <summary>
    ''' The pixel size that pictures are reduced to by the automatic resize: the frame of the
    ''' picture's page (the first page for PicNum 0) at the resolution of quality QualityIndex
    ''' (100, 150, 200, 300 or 400 dpi).
    ''' </summary>
    Public Sub CalcAutoResizedPicSize(ByVal TabIndex As Integer, ByVal PicNum As Integer, ByVal QualityIndex As Integer, ByRef bW As Integer, ByRef bH As Integer)
        Dim dpis() As Integer = {100, 150, 200, 300, 400}
        If QualityIndex < 0 Then QualityIndex = 0
        If QualityIndex > dpis.Length - 1 Then QualityIndex = dpis.Length - 1
        Dim PageNum As Integer = 1
        Try
            If PicNum > 0 Then PageNum = cPageAttribute.GetPicPageNum(PicNum)
        Catch
        End Try
        Dim sz As SizeF
        GetAlbumPictureSize(PageNum, sz, cPublicVar.m_FlagPaperSize, True)
        ' pixels at 100% back to mm, then to pixels at the chosen resolution
        Dim wmm As Single = sz.Width / Math.Max(0.0001F, cPublicVar.CMillToPixelX)
        Dim hmm As Single = sz.Height / Math.Max(0.0001F, cPublicVar.CMillToPixelY)
        bW = CInt(wmm / 25.4F * dpis(QualityIndex))
        bH = CInt(hmm / 25.4F * dpis(QualityIndex))
        If bW <= 0 Then bW = 640
        If bH <= 0 Then bH = 480
    End Sub

End Module
End Namespace

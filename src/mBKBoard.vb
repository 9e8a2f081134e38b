Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.IO

Namespace FreePhotomasterPro.NET
''' <summary>
''' The electronic blackboard (電子黒板): its styles (m_BKBoardStyleInfo, BKBoardStyle.ini and the
''' *.sty files), the drawing of a board (cBKBoard) into a metafile, its free section (略図欄) and
''' its place on the photo.
'''
''' A board is laid out in pixels at real size: its width is GetBKBoardWidth (mm) times
''' CMillToPixelX and its height that width times GetBKBoardRatio. Row 1 is one and a half times as
''' high as each of rows 2 to 7. Each row follows its design code: A1 one content cell over the
''' whole row; A2 an item cell and a content cell; A3 two item and content pairs; B the whole row
''' belongs to the free section; C an item and content pair on the left half and the free section
''' on the right half; D an item cell and the free section beside it. The B/C/D rows from the one
''' ending in 1 to the one ending in 3 form one free section; the sketch objects registered in the
''' board (MemberClass / MemberObjNum) and the free text are drawn there, in coordinates whose
''' origin is the free section's top left corner.
''' </summary>
Module mBKBoard

    Public Enum EnumLocationIndex
        MM_RightBottom = 0
        MM_RightTop = 1
        MM_LeftBottom = 2
        MM_LeftTop = 3
        MM_FreeLocation = 4
    End Enum

    Public Enum EnumTargetBKBoardClipPicClass
        MM_NewBKBoardClipPicClass = 0
        MM_SelectedBKBoardClipPicClass = 1
    End Enum

    Public Structure BKBoardStyle
        Public tmRatioIndex As Integer
        Public tmBackColorIndex As Integer
        Public tmLineColorIndex As Integer
        Public tmOuterLineWeightIndex As Integer
        Public tmInnerLineWeightIndex As Integer
        Public tmAddShade As Boolean
        Public tmShadeLocationIndex As EnumLocationIndex
        Public tmWidthIndex As Integer
        Public tmLocationIndex As EnumLocationIndex
        Public tmLocationOffset As Integer
    End Structure

    Public Structure BKRowItemFont
        Public tmFontName As Integer
        Public tmFontBold As Boolean
        Public tmFontSizeIndex As Integer
        Public tmFontColorIndex As Integer
        Public tmBKItemAlignH As mObjectCommon.nAlignH
        Public tmItem1Adjust As Integer
        Public tmItem2Adjust As Integer
    End Structure

    Public Structure BKRowContentFont
        Public tmFontName As Integer
        Public tmFontBold As Boolean
        Public tmFontSizeIndex As Integer
        Public tmFontColorIndex As Integer
        Public tmBKContentAlignH As mObjectCommon.nAlignH
    End Structure

    ''' <summary>
    ''' One blackboard style: its name, the design code and the two item names of each of the seven
    ''' rows, the board's look and the two fonts. Initialize gives the row arrays their seven
    ''' entries.
    ''' </summary>
    Public Structure BKBoardStyleInfo
        Public tmStyleName As String
        Public tmRowDesign() As String
        Public tmRowItem1ListString() As String
        Public tmRowItem2ListString() As String
        Public tmBKBoardStyle As BKBoardStyle
        Public tmRowItemFont As BKRowItemFont
        Public tmRowContentFont As BKRowContentFont

        Public Sub Initialize()
            tmStyleName = String.Empty
            ReDim tmRowDesign(BKRowNum - 1)
            ReDim tmRowItem1ListString(BKRowNum - 1)
            ReDim tmRowItem2ListString(BKRowNum - 1)
            For i As Integer = 0 To BKRowNum - 1
                tmRowDesign(i) = String.Empty
                tmRowItem1ListString(i) = String.Empty
                tmRowItem2ListString(i) = String.Empty
            Next i
        End Sub
    End Structure

    Public Const BKRowNum As Integer = 7
    Public Const BKStyleNum As Integer = 8
    Public Const BKRowItemListNum As Integer = 20

    Private Const BKStyleFileTitle As String = "フォトマスターII黒板スタイル"

    ''' <summary>Board widths in mm of the width list (30 to 80 in steps of 5).</summary>
    Private ReadOnly BKBoardWidthTable As Single() = {30, 35, 40, 45, 50, 55, 60, 65, 70, 75, 80}
    ''' <summary>Height to width ratios of the ratio list (3:4, 2:3, 4:5, 1:1, 9:16).</summary>
    Private ReadOnly BKBoardRatioTable As Single() = {0.75F, 2.0F / 3.0F, 0.8F, 1.0F, 0.5625F}
    ''' <summary>Item and content text heights as a share of the row height, by font size index.</summary>
    Private ReadOnly BKFontRateTable As Single() = {0.4F, 0.45F, 0.5F, 0.55F, 0.6F, 0.65F, 0.7F, 0.75F, 0.8F}
    Private Const BKItemWidthRate As Single = 0.22F
    Private Const BKItem2WidthRate As Single = 0.15F
    Private Const BKShadeRate As Single = 0.025F
    Private Const BKFirstRowRate As Single = 1.5F

    Public m_BKBoardStyleIndex As Integer = 0
    Public m_BKBoardStyleInfo() As BKBoardStyleInfo = NewRegularStyleInfo()
    Public m_RowItemList() As String = NewRegularRowItemList()

    ''' <summary>The free section of the board last passed to SetFreeSectionArea (board pixels); empty when it has none.</summary>
    Public m_FreeSectionArea As RectangleF

    Public SelectedBKBoardClipPicClass As cClipPic
    Public TargetBKBoardClipPicClass As EnumTargetBKBoardClipPicClass
    Public m_frmBKBoardSettingLoad As Boolean

    ''' <summary>The cells of one row of a board (empty rectangles for cells the row has not).</summary>
    Private Structure BKRowLayout
        Public Design As String
        Public Row As RectangleF
        Public Item1 As RectangleF
        Public Content1 As RectangleF
        Public Item2 As RectangleF
        Public Content2 As RectangleF
        ''' <summary>Left edge of the row's free part, or -1 when the row has none.</summary>
        Public FreeLeft As Single
    End Structure

#Region "寸法"
    ''' <summary>Board width in mm of width index WidthIndex.</summary>
    Public Function GetBKBoardWidth(ByVal WidthIndex As Integer) As Single
        If WidthIndex < 0 Then WidthIndex = 0
        If WidthIndex > BKBoardWidthTable.GetUpperBound(0) Then WidthIndex = BKBoardWidthTable.GetUpperBound(0)
        Return BKBoardWidthTable(WidthIndex)
    End Function

    ''' <summary>Height over width of ratio index RatioIndex.</summary>
    Public Function GetBKBoardRatio(ByVal RatioIndex As Integer) As Single
        If RatioIndex < 0 Then RatioIndex = 0
        If RatioIndex > BKBoardRatioTable.GetUpperBound(0) Then RatioIndex = BKBoardRatioTable.GetUpperBound(0)
        Return BKBoardRatioTable(RatioIndex)
    End Function

    Private Function GetBodySize(ByVal board As cBKBoard) As SizeF
        Dim w As Single = GetBKBoardWidth(board.WidthIndex) * cPublicVar.CMillToPixelX
        Return New SizeF(w, w * GetBKBoardRatio(board.RatioIndex))
    End Function

    Private Function GetShadeSize(ByVal board As cBKBoard) As Single
        If Not board.AddShade Then Return 0
        Return CSng(Math.Max(2.0, GetBodySize(board).Width * BKShadeRate))
    End Function

    ''' <summary>
    ''' The size in pixels of the picture of board (the board and its shade), and in Rect the
    ''' rectangle of the board itself inside that picture.
    ''' </summary>
    Public Function GetBKBoardRectF(ByVal board As cBKBoard, ByRef Rect As Rectangle) As Size
        Dim body As SizeF = GetBodySize(board)
        Dim s As Single = GetShadeSize(board)
        Dim x0 As Single = 0
        If s > 0 And board.ShadeLocationIndex = EnumLocationIndex.MM_LeftBottom Then x0 = s
        Rect = New Rectangle(CInt(x0), 0, CInt(body.Width), CInt(body.Height))
        Return New Size(CInt(body.Width + s), CInt(body.Height + s))
    End Function

    ''' <summary>
    ''' Row heights of board: nH2 for row 1, nH1 for each of rows 2 to 7, and nTopPosition the top
    ''' of row 1, in the units of GetBKBoardRectF.
    ''' </summary>
    Public Sub GetBKBoardH3H4(ByVal board As cBKBoard, ByRef nH1 As Single, ByRef nH2 As Single, ByRef nTopPosition As Single)
        Dim body As SizeF = GetBodySize(board)
        nH1 = body.Height / (BKRowNum - 1 + BKFirstRowRate)
        nH2 = nH1 * BKFirstRowRate
        nTopPosition = 0
    End Sub

    Private Function GetRowLayout(ByVal board As cBKBoard) As BKRowLayout()
        Dim rows(BKRowNum - 1) As BKRowLayout
        Dim body As SizeF = GetBodySize(board)
        Dim frame As Rectangle
        GetBKBoardRectF(board, frame)
        Dim x0 As Single = frame.X
        Dim W As Single = body.Width
        Dim nH1, nH2, top As Single
        GetBKBoardH3H4(board, nH1, nH2, top)
        Dim half As Single = W / 2
        Dim iw1 As Single = W * BKItemWidthRate * (100 + board.Item1Adjust) / 100
        Dim iw1Half As Single = Math.Min(iw1, half * 0.8F)
        Dim iw2 As Single = W * BKItem2WidthRate * (100 + board.Item2Adjust) / 100
        iw2 = Math.Min(iw2, half * 0.8F)
        Dim y As Single = top
        For i As Integer = 0 To BKRowNum - 1
            Dim h As Single = If(i = 0, nH2, nH1)
            Dim r As BKRowLayout
            r.Design = board(i)
            If r.Design Is Nothing OrElse r.Design.Length = 0 Then r.Design = "A2"
            r.Row = New RectangleF(x0, y, W, h)
            r.FreeLeft = -1
            Select Case r.Design.Substring(0, 1)
                Case "A"
                    Select Case r.Design
                        Case "A1"
                            r.Content1 = New RectangleF(x0, y, W, h)
                        Case "A3"
                            r.Item1 = New RectangleF(x0, y, iw1Half, h)
                            r.Content1 = New RectangleF(x0 + iw1Half, y, half - iw1Half, h)
                            r.Item2 = New RectangleF(x0 + half, y, iw2, h)
                            r.Content2 = New RectangleF(x0 + half + iw2, y, half - iw2, h)
                        Case Else
                            r.Item1 = New RectangleF(x0, y, iw1, h)
                            r.Content1 = New RectangleF(x0 + iw1, y, W - iw1, h)
                    End Select
                Case "B"
                    r.FreeLeft = x0
                Case "C"
                    r.Item1 = New RectangleF(x0, y, iw1Half, h)
                    r.Content1 = New RectangleF(x0 + iw1Half, y, half - iw1Half, h)
                    r.FreeLeft = x0 + half
                Case "D"
                    r.Item1 = New RectangleF(x0, y, iw1, h)
                    r.FreeLeft = x0 + iw1
                Case Else
                    r.Item1 = New RectangleF(x0, y, iw1, h)
                    r.Content1 = New RectangleF(x0 + iw1, y, W - iw1, h)
            End Select
            rows(i) = r
            y += h
        Next i
        Return rows
    End Function

    ''' <summary>
    ''' The free section of the rows: from the first row that has a free part to the last, as wide
    ''' as the narrowest free part among them. Empty when no row has one.
    ''' </summary>
    Private Function GetFreeSection(ByVal rows() As BKRowLayout) As RectangleF
        Dim first As Integer = -1
        Dim last As Integer = -1
        Dim left As Single = 0
        For i As Integer = 0 To rows.GetUpperBound(0)
            If rows(i).FreeLeft >= 0 Then
                If first < 0 Then first = i
                last = i
                left = Math.Max(left, rows(i).FreeLeft)
            End If
        Next i
        If first < 0 Then Return RectangleF.Empty
        Dim right As Single = rows(first).Row.Right
        Return RectangleF.FromLTRB(left, rows(first).Row.Top, right, rows(last).Row.Bottom)
    End Function

    ''' <summary>
    ''' Sets m_FreeSectionArea to the free section of board (board pixels), or to an empty
    ''' rectangle when its rows have none.
    ''' </summary>
    Public Sub SetFreeSectionArea(ByVal board As cBKBoard)
        If board Is Nothing Then
            m_FreeSectionArea = RectangleF.Empty
            Exit Sub
        End If
        m_FreeSectionArea = GetFreeSection(GetRowLayout(board))
    End Sub

    ''' <summary>
    ''' The standard size in points of the free-section text of board: half the height of a row,
    ''' changed by 10% for each step of SizeIndex (-5 to 5).
    ''' </summary>
    Public Function GetFreeSectionSTFontSize(ByVal board As cBKBoard, ByVal SizeIndex As Integer) As Single
        Dim nH1, nH2, top As Single
        GetBKBoardH3H4(board, nH1, nH2, top)
        Dim pt As Single = nH1 * 0.5F / CSng(IIf(cPublicVar.CPointToPixelY > 0, cPublicVar.CPointToPixelY, 96.0F / 72.0F))
        pt = CSng(pt * Math.Pow(1.1, SizeIndex))
        If pt < mObjectCommon.m_MinFontSize Then pt = mObjectCommon.m_MinFontSize
        Return pt
    End Function
#End Region

#Region "描画"
    Private Function ToColor(ByVal ColorIndex As Integer, ByVal DefaultColor As Color) As Color
        Dim c As Integer = mObjectDraw.retColor(ColorIndex)
        If c = -1 Then Return DefaultColor
        Return cAlbum2.ToColor(c)
    End Function

    Private Function LineWidth(ByVal WeightIndex As Integer) As Single
        Dim px As Single = mObjectDraw.retLineWeight(WeightIndex) * CSng(IIf(cPublicVar.CPointToPixelX > 0, cPublicVar.CPointToPixelX, 96.0F / 72.0F))
        If px < 1 Then px = 1
        Return px
    End Function

    Private Function ToStringAlignment(ByVal AlignH As mObjectCommon.nAlignH) As StringAlignment
        Select Case AlignH
            Case mObjectCommon.nAlignH.mm_hLeft : Return StringAlignment.Near
            Case mObjectCommon.nAlignH.mm_hRight : Return StringAlignment.Far
            Case Else : Return StringAlignment.Center
        End Select
    End Function

    ''' <summary>
    ''' Writes Text in Cell, starting at SizeRate of the cell height and shrinking until it fits.
    ''' </summary>
    Private Sub DrawCellText(ByVal g As Graphics, ByVal Text As String, ByVal FontNameIndex As Integer, ByVal FontBold As Boolean, _
                             ByVal FontColorIndex As Integer, ByVal AlignH As mObjectCommon.nAlignH, ByVal Cell As RectangleF, ByVal SizeRate As Single)
        If Text Is Nothing OrElse Text.Length = 0 Then Exit Sub
        If Cell.Width <= 0 Or Cell.Height <= 0 Then Exit Sub
        Dim pad As Single = Math.Min(Cell.Height, Cell.Width) * 0.08F
        Dim r As New RectangleF(Cell.X + pad, Cell.Y + pad / 2, Cell.Width - pad * 2, Cell.Height - pad)
        If r.Width <= 0 Or r.Height <= 0 Then Exit Sub
        Dim fs As FontStyle = FontStyle.Regular
        If FontBold Then fs = FontStyle.Bold
        Dim lines As Integer = Text.Split(CChar(vbLf)).Length
        Dim size As Single = Cell.Height * SizeRate / lines
        Dim fontName As String = mFontName.GetFontNameArray(FontNameIndex)
        Using sf As New StringFormat(StringFormatFlags.NoWrap)
            sf.Alignment = ToStringAlignment(AlignH)
            sf.LineAlignment = StringAlignment.Center
            Do
                Using f As New Font(fontName, Math.Max(size, 1.0F), fs, GraphicsUnit.Pixel)
                    Dim m As SizeF = g.MeasureString(Text, f, New PointF(0, 0), sf)
                    If (m.Width <= r.Width And m.Height <= r.Height) Or size <= 4 Then
                        Using b As New SolidBrush(ToColor(FontColorIndex, Color.White))
                            g.DrawString(Text, f, b, r, sf)
                        End Using
                        Exit Do
                    End If
                End Using
                size *= 0.9F
            Loop
        End Using
    End Sub

    Private Function FontRate(ByVal SizeIndex As Integer) As Single
        If SizeIndex < 0 Then SizeIndex = 0
        If SizeIndex > BKFontRateTable.GetUpperBound(0) Then SizeIndex = BKFontRateTable.GetUpperBound(0)
        Return BKFontRateTable(SizeIndex)
    End Function

    ''' <summary>
    ''' Draws the board's picture into g at its real size: shade, background, rules, item names and
    ''' contents. FlagFocusArray (or Nothing) marks the cell being edited: entries 0 to 6 the first
    ''' content of rows 1 to 7, 7 to 13 their second content, and the last one the free section.
    ''' </summary>
    Private Sub DrawBKBoard(ByVal g As Graphics, ByVal board As cBKBoard, ByVal FlagFocusArray() As Boolean)
        Dim rows() As BKRowLayout = GetRowLayout(board)
        Dim frame As Rectangle
        GetBKBoardRectF(board, frame)
        Dim body As New RectangleF(frame.X, frame.Y, GetBodySize(board).Width, GetBodySize(board).Height)
        Dim free As RectangleF = GetFreeSection(rows)

        Dim s As Single = GetShadeSize(board)
        If s > 0 Then
            Dim dx As Single = If(board.ShadeLocationIndex = EnumLocationIndex.MM_LeftBottom, -s, s)
            Using b As New SolidBrush(Color.FromArgb(128, 64, 64, 64))
                g.FillRectangle(b, body.X + dx, body.Y + s, body.Width, body.Height)
            End Using
        End If

        If mObjectDraw.retColor(board.BackColorIndex) <> -1 Then
            Using b As New SolidBrush(ToColor(board.BackColorIndex, Color.DarkGreen))
                g.FillRectangle(b, body)
            End Using
        End If

        ' 編集中の欄
        If FlagFocusArray IsNot Nothing Then
            Using hb As New SolidBrush(Color.FromArgb(90, 255, 255, 0))
                For k As Integer = 0 To FlagFocusArray.GetUpperBound(0)
                    If Not FlagFocusArray(k) Then Continue For
                    Dim cell As RectangleF = RectangleF.Empty
                    If k = FlagFocusArray.GetUpperBound(0) Then
                        cell = free
                    ElseIf k < BKRowNum Then
                        cell = rows(k).Content1
                    ElseIf k < BKRowNum * 2 Then
                        cell = rows(k - BKRowNum).Content2
                    End If
                    If Not cell.IsEmpty Then g.FillRectangle(hb, cell)
                Next k
            End Using
        End If

        ' 罫線
        Dim lineColor As Color = ToColor(board.LineColorIndex, Color.White)
        If mObjectDraw.retColor(board.LineColorIndex) <> -1 Then
            Using pIn As New Pen(lineColor, LineWidth(board.InnerLineWeightIndex))
                For i As Integer = 0 To rows.GetUpperBound(0)
                    Dim r As BKRowLayout = rows(i)
                    ' 行の上の罫線（フリーセクションの中は引かない）
                    If i > 0 Then
                        Dim lineRight As Single = r.Row.Right
                        If Not free.IsEmpty AndAlso r.Row.Top > free.Top + 0.5F AndAlso r.Row.Top < free.Bottom - 0.5F Then lineRight = free.Left
                        If lineRight > r.Row.Left Then g.DrawLine(pIn, r.Row.Left, r.Row.Top, lineRight, r.Row.Top)
                    End If
                    For Each cell As RectangleF In New RectangleF() {r.Item1, r.Content1, r.Item2}
                        If cell.IsEmpty Then Continue For
                        If cell.Right < r.Row.Right - 0.5F Then g.DrawLine(pIn, cell.Right, cell.Top, cell.Right, cell.Bottom)
                    Next
                    If r.FreeLeft > r.Row.Left + 0.5F Then g.DrawLine(pIn, r.FreeLeft, r.Row.Top, r.FreeLeft, r.Row.Bottom)
                Next i
                If Not free.IsEmpty AndAlso free.Left > body.Left + 0.5F Then g.DrawLine(pIn, free.Left, free.Top, free.Left, free.Bottom)
            End Using
            Using pOut As New Pen(lineColor, LineWidth(board.OuterLineWeightIndex))
                pOut.Alignment = PenAlignment.Inset
                g.DrawRectangle(pOut, body.X, body.Y, body.Width, body.Height)
            End Using
        End If

        ' 項目と内容
        Dim itemRate As Single = FontRate(board.ItemFontSizeIndex)
        Dim contentRate As Single = FontRate(board.ContentFontSizeIndex)
        For i As Integer = 0 To rows.GetUpperBound(0)
            Dim r As BKRowLayout = rows(i)
            DrawCellText(g, board.RowItem1ListString(i), board.ItemFontName, board.ItemFontBold, board.ItemFontColorIndex, board.BKItemAlignH, r.Item1, itemRate)
            DrawCellText(g, board.RowItem2ListString(i), board.ItemFontName, board.ItemFontBold, board.ItemFontColorIndex, board.BKItemAlignH, r.Item2, itemRate)
            DrawCellText(g, board.RowContents1(i), board.ContentFontName, board.ContentFontBold, board.ContentFontColorIndex, board.BKContentAlignH, r.Content1, contentRate)
            DrawCellText(g, board.RowContents2(i), board.ContentFontName, board.ContentFontBold, board.ContentFontColorIndex, board.BKContentAlignH, r.Content2, contentRate)
        Next i
    End Sub

    ''' <summary>
    ''' Draws the free text of board into rectF (the free section as shown), its font scaled by
    ''' tmpScale.
    ''' </summary>
    Public Sub DrawFreeText(ByVal g As Graphics, ByVal board As cBKBoard, ByVal tmpScale As Single, ByVal rectF As RectangleF)
        If board Is Nothing Then Exit Sub
        Dim text As String = board.FreeSectionText
        If text Is Nothing OrElse text.Length = 0 Then Exit Sub
        Dim pt As Single = GetFreeSectionSTFontSize(board, board.FreeSectionFontSizeIndex)
        Dim px As Single = pt * CSng(IIf(cPublicVar.CPointToPixelY > 0, cPublicVar.CPointToPixelY, 96.0F / 72.0F)) * tmpScale
        If px < 1 Then px = 1
        Dim fs As FontStyle = FontStyle.Regular
        If board.FreeSectionFontBold Then fs = fs Or FontStyle.Bold
        If board.FreeSectionULine Then fs = fs Or FontStyle.Underline
        Dim saved As GraphicsState = g.Save()
        Try
            g.SetClip(rectF)
            g.TextRenderingHint = TextRenderingHint.AntiAliasGridFit
            Using f As New Font(mFontName.GetFontNameArray(board.ContentFontName), px, fs, GraphicsUnit.Pixel)
                Dim indent As Single = g.MeasureString("あ", f).Width * board.FreeSectionIndent
                Dim r As New RectangleF(rectF.X + indent, rectF.Y, Math.Max(1, rectF.Width - indent), rectF.Height)
                Using sf As New StringFormat()
                    sf.Alignment = ToStringAlignment(board.FreeSectionAlignH)
                    Select Case board.FreeSectionAlignV
                        Case mObjectCommon.nAlignV.mm_vUp : sf.LineAlignment = StringAlignment.Near
                        Case mObjectCommon.nAlignV.mm_vDown : sf.LineAlignment = StringAlignment.Far
                        Case Else : sf.LineAlignment = StringAlignment.Center
                    End Select
                    Using b As New SolidBrush(ToColor(board.FreeSectionFontColorIndex, Color.White))
                        g.DrawString(text.Replace(vbCrLf, vbLf), f, b, r, sf)
                    End Using
                End Using
            End Using
        Finally
            g.Restore(saved)
        End Try
    End Sub

    ''' <summary>
    ''' Draws member object obj of kind objType with its origin at (X, Y).
    ''' </summary>
    Private Sub DrawMemberObject(ByVal g As Graphics, ByVal obj As Object, ByVal objType As mObjectCommon.EnumObjectSelect, ByVal X As Single, ByVal Y As Single, ByVal rc As RectangleF)
        Dim PicRect As cAPIFunctions.RECTEx
        PicRect.intLeft = CInt(rc.Left) : PicRect.intTop = CInt(rc.Top)
        PicRect.intRight = CInt(rc.Right) : PicRect.intBottom = CInt(rc.Bottom)
        Select Case objType
            Case mObjectCommon.EnumObjectSelect.mm_Brackets, mObjectCommon.EnumObjectSelect.mm_CurlyBrace, _
                 mObjectCommon.EnumObjectSelect.mm_LeftBracket, mObjectCommon.EnumObjectSelect.mm_ClipPic
                Dim hdc As Integer = g.GetHdc().ToInt32()
                Try
                    Select Case objType
                        Case mObjectCommon.EnumObjectSelect.mm_Brackets : mBracketsDraw.DrawBrackets(hdc, 1.0F, obj, PicRect, X, Y)
                        Case mObjectCommon.EnumObjectSelect.mm_CurlyBrace : mCurlyBraceDraw.DrawCurlyBrace(hdc, 1.0F, obj, PicRect, X, Y)
                        Case mObjectCommon.EnumObjectSelect.mm_LeftBracket : mLeftBracketDraw.DrawLeftBracket(hdc, 1.0F, obj, PicRect, X, Y)
                        Case mObjectCommon.EnumObjectSelect.mm_ClipPic : mClipPicDraw.DrawClipPic(hdc, 1.0F, obj, X, Y)
                    End Select
                Finally
                    g.ReleaseHdc(hdc)
                End Try
            Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox : mYokoTextBoxDraw.GDIPlusDrawYokoText(g, 1.0F, obj, X, Y)
            Case mObjectCommon.EnumObjectSelect.mm_TateTextBox : GDIPLusmTateTextBoxDraw.GDIPlusDrawTateText(g, 1.0F, obj, X, Y)
            Case mObjectCommon.EnumObjectSelect.mm_Arrow, mObjectCommon.EnumObjectSelect.mm_Line : mArrowDraw.GDIPlusDrawLineEx(g, 1.0F, obj, X, Y)
            Case mObjectCommon.EnumObjectSelect.mm_Ellipse : GDIPlusmEllipseDraw.GDIPlusDrawEllipse(g, 1.0F, obj, X, Y)
            Case mObjectCommon.EnumObjectSelect.mm_Rect : GDIPlusmEllipseDraw.GDIPlusDrawRect(g, 1.0F, obj, X, Y)
            Case mObjectCommon.EnumObjectSelect.mm_LineBalloon : GDIPlusmEllipseDraw.GDIPlusDrawLineBalloon(g, 1.0F, obj, X, Y, True)
            Case mObjectCommon.EnumObjectSelect.mm_Polygon : mPolygonObject.DrawPolygon(g, 1.0F, obj, X, Y)
            Case mObjectCommon.EnumObjectSelect.mm_Pole : mPoleDraw.DrawPole(g, 1.0F, obj, X, Y)
            Case mObjectCommon.EnumObjectSelect.mm_Lead : mLeadObject.GDIPlusDrawLead(g, 1.0F, obj, X, Y)
        End Select
    End Sub

    ''' <summary>
    ''' Draws the sketch objects registered in board into its free section, in z-order. GetMember
    ''' gives the object of a kind and number.
    ''' </summary>
    Private Sub DrawBKBoardMembers(ByVal g As Graphics, ByVal board As cBKBoard, ByVal free As RectangleF, _
                                   ByVal GetMember As Func(Of mObjectCommon.EnumObjectSelect, Integer, Object))
        If board.MemberNum <= 0 Or free.IsEmpty Then Exit Sub
        Dim list As New List(Of KeyValuePair(Of Integer, Integer))
        Dim objs As New List(Of Object)
        For i As Integer = 0 To board.MemberNum - 1
            Dim o As Object = Nothing
            Try
                o = GetMember(board.MemberClass(i), board.MemberObjNum(i))
            Catch
                o = Nothing
            End Try
            If o Is Nothing Then Continue For
            objs.Add(o)
            Dim z As Integer = 0
            Try
                z = o.Zorder
            Catch
            End Try
            list.Add(New KeyValuePair(Of Integer, Integer)(z, i))
        Next i
        list.Sort(Function(a, b) a.Key.CompareTo(b.Key))
        Dim saved As GraphicsState = g.Save()
        Try
            g.SetClip(free)
            mObjectCommon.SetAntiAlias(g)
            For Each kv As KeyValuePair(Of Integer, Integer) In list
                Dim idx As Integer = kv.Value
                Dim o As Object = Nothing
                Try
                    o = GetMember(board.MemberClass(idx), board.MemberObjNum(idx))
                    If o IsNot Nothing Then DrawMemberObject(g, o, board.MemberClass(idx), free.X, free.Y, free)
                Catch
                End Try
            Next
        Finally
            g.Restore(saved)
        End Try
    End Sub

    Private Function NewBKBoardMetafile(ByVal sz As Size) As Metafile
        If sz.Width <= 0 Or sz.Height <= 0 Then Return Nothing
        Using bmp As New Bitmap(10, 10)
            Using gRef As Graphics = Graphics.FromImage(bmp)
                Dim hdc As IntPtr = gRef.GetHdc()
                Try
                    Return New Metafile(hdc, New Rectangle(0, 0, sz.Width, sz.Height), MetafileFrameUnit.Pixel, EmfType.EmfPlusDual)
                Finally
                    gRef.ReleaseHdc(hdc)
                End Try
            End Using
        End Using
    End Function

    Private Function MakeMetaBKBoardCore(ByVal board As cBKBoard, ByVal FlagFocusArray() As Boolean, ByVal FlagDrawMember As Boolean, _
                                         ByVal GetMember As Func(Of mObjectCommon.EnumObjectSelect, Integer, Object)) As Metafile
        If board Is Nothing Then Return Nothing
        Try
            Dim frame As Rectangle
            Dim sz As Size = GetBKBoardRectF(board, frame)
            Dim mf As Metafile = NewBKBoardMetafile(sz)
            If mf Is Nothing Then Return Nothing
            Using g As Graphics = Graphics.FromImage(mf)
                g.SmoothingMode = SmoothingMode.HighQuality
                g.TextRenderingHint = TextRenderingHint.AntiAliasGridFit
                g.PixelOffsetMode = PixelOffsetMode.HighQuality
                DrawBKBoard(g, board, FlagFocusArray)
                If FlagDrawMember Then
                    Dim free As RectangleF = GetFreeSection(GetRowLayout(board))
                    If Not free.IsEmpty Then
                        DrawFreeText(g, board, 1.0F, free)
                        If GetMember IsNot Nothing Then DrawBKBoardMembers(g, board, free, GetMember)
                    End If
                End If
            End Using
            Return mf
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The picture of board as a metafile at real size (pixels). With FlagDrawMember its free text
    ''' and its sketch objects, taken from the editor's objects of slot PicNum (0 photo, 1 sketch),
    ''' are drawn into the free section. Nothing when it cannot be made.
    ''' </summary>
    Public Function MakeMetaBKBoard(ByVal PicNum As Integer, ByVal board As cBKBoard, ByVal FlagFocusArray() As Boolean, ByVal FlagDrawMember As Boolean) As Metafile
        Return MakeMetaBKBoardCore(board, FlagFocusArray, FlagDrawMember, _
            Function(t As mObjectCommon.EnumObjectSelect, n As Integer) mObjectCommon.GetObjectClass(PicNum, t, n))
    End Function

    ''' <summary>
    ''' Makes the picture of the board of clip picture objClass (its enhanced metafile becomes
    ''' objClass.Handle; an earlier one is deleted).
    ''' </summary>
    Public Sub MakeBKBoard(ByVal objClass As cClipPic)
        If objClass Is Nothing OrElse objClass.m_cBKBoard Is Nothing Then Exit Sub
        Dim mf As Metafile = MakeMetaBKBoard(objClass.Index, objClass.m_cBKBoard, Nothing, True)
        If mf Is Nothing Then Exit Sub
        SetClipPicMetafile(objClass, mf)
    End Sub

    Private Sub SetClipPicMetafile(ByVal objClass As cClipPic, ByVal mf As Metafile)
        If objClass.Handle <> 0 Then
            If objClass.PicType = mClipBoard.EnumPicType.MM_Bitmap Then
                cAPIFunctions.DeleteObject(objClass.Handle)
            Else
                cAPIFunctions.DeleteEnhMetaFile(objClass.Handle)
            End If
            objClass.Handle = 0
        End If
        objClass.Handle = mf.GetHenhmetafile().ToInt32()
        objClass.PicType = mClipBoard.EnumPicType.MM_EnhMetaFile
        mf.Dispose()
    End Sub

    ''' <summary>
    ''' Paints the back of picture box pict as a board of colour ColorIndex would show: the
    ''' transparency pattern for -1, the colour otherwise.
    ''' </summary>
    Public Sub SetBKTransparentImage(ByVal pict As PictureBox, ByVal ColorIndex As Integer)
        If pict Is Nothing Then Exit Sub
        If pict.BackgroundImage IsNot Nothing Then
            pict.BackgroundImage.Dispose()
            pict.BackgroundImage = Nothing
        End If
        If ColorIndex = -1 Then
            pict.BackgroundImage = My.Resources.透明用背景
            pict.BackgroundImageLayout = ImageLayout.Stretch
        Else
            pict.BackColor = ToColor(ColorIndex, SystemColors.Control)
        End If
    End Sub
#End Region

#Region "配置"
    Private Function GetEditorPageScale(ByVal Index As Integer) As Single
        Dim s As Single = 1.0F
        Try
            If cAlbum1.IsFormShown("CommentInfo") Then
                If Index = 0 Then
                    s = My.Forms.CommentInfo.GetPageScale(My.Forms.CommentInfo.PicView)
                Else
                    s = My.Forms.CommentInfo.GetPageScale(My.Forms.CommentInfo.ExMamezu)
                End If
            ElseIf cAlbum1.IsFormShown("frmThumbNailPicEdit") Then
                s = My.Forms.frmThumbNailPicEdit.GetPageScale()
            End If
        Catch
            s = 1.0F
        End Try
        If s <= 0 Then s = 1.0F
        Return s
    End Function

    ''' <summary>
    ''' Places the board of clip picture objClass on the picture shown in the editor (the photo for
    ''' Index 0, the sketch for Index 1) at the corner its LocationIndex names, LocationOffset mm in
    ''' from the edges. With FlagResize its size is taken anew from the board; otherwise it keeps
    ''' its size. A board at a free location only takes its size.
    ''' </summary>
    Public Sub SetBKBoardLocation(ByVal objClass As cClipPic, ByVal FlagResize As Boolean)
        If objClass Is Nothing OrElse objClass.m_cBKBoard Is Nothing Then Exit Sub
        Dim W As Single = objClass.pX2 - objClass.PX1
        Dim H As Single = objClass.pY2 - objClass.PY1
        If FlagResize Or W <= 0 Or H <= 0 Then
            Dim sz As Size = GetBKBoardRectF(objClass.m_cBKBoard, Nothing)
            W = sz.Width
            H = sz.Height
        End If
        Dim scale As Single = GetEditorPageScale(objClass.Index)
        Dim rc As cAPIFunctions.RECTEx
        If objClass.Index = 0 Then
            rc.intLeft = CInt(cPublicVar.m_PicRect.intLeft / scale)
            rc.intTop = CInt(cPublicVar.m_PicRect.intTop / scale)
            rc.intRight = CInt(cPublicVar.m_PicRect.intRight / scale)
            rc.intBottom = CInt(cPublicVar.m_PicRect.intBottom / scale)
        Else
            Try
                rc.intRight = CInt(My.Forms.CommentInfo.ExMamezu.ClientRectangle.Width / scale)
                rc.intBottom = CInt(My.Forms.CommentInfo.ExMamezu.ClientRectangle.Height / scale)
            Catch
            End Try
        End If
        If objClass.m_cBKBoard.LocationIndex = EnumLocationIndex.MM_FreeLocation Then
            objClass.pX2 = objClass.PX1 + W
            objClass.pY2 = objClass.PY1 + H
        Else
            SetBKLocationValue(objClass, rc, 1.0F, W, H)
        End If
    End Sub

    ''' <summary>
    ''' Sets the rectangle of clip picture objClass to W by H at the corner of picture rectangle
    ''' PicRect that its board's LocationIndex names, LocationOffset mm (times tmpScale) in from
    ''' the edges. A free location leaves it unchanged.
    ''' </summary>
    Public Sub SetBKLocationValue(ByVal objClass As cClipPic, ByVal PicRect As cAPIFunctions.RECTEx, ByVal tmpScale As Single, ByVal W As Single, ByVal H As Single)
        If objClass Is Nothing OrElse objClass.m_cBKBoard Is Nothing Then Exit Sub
        Dim off As Single = objClass.m_cBKBoard.LocationOffset * cPublicVar.CMillToPixelX * tmpScale
        Dim x1, y1 As Single
        Select Case objClass.m_cBKBoard.LocationIndex
            Case EnumLocationIndex.MM_RightBottom
                x1 = PicRect.intRight - off - W
                y1 = PicRect.intBottom - off - H
            Case EnumLocationIndex.MM_RightTop
                x1 = PicRect.intRight - off - W
                y1 = PicRect.intTop + off
            Case EnumLocationIndex.MM_LeftBottom
                x1 = PicRect.intLeft + off
                y1 = PicRect.intBottom - off - H
            Case EnumLocationIndex.MM_LeftTop
                x1 = PicRect.intLeft + off
                y1 = PicRect.intTop + off
            Case Else
                Exit Sub
        End Select
        objClass.PX1 = x1
        objClass.PY1 = y1
        objClass.pX2 = x1 + W
        objClass.pY2 = y1 + H
    End Sub
#End Region

#Region "電子黒板オブジェクトと部品"
    ''' <summary>
    ''' The number of the clip picture that holds the editor's board (looked for on the photo, then
    ''' on the sketch), with Index set to its slot (0 photo, 1 sketch); 0 when there is none.
    ''' </summary>
    Public Function GetBKBoardClipPicNum(ByRef Index As Integer) As Integer
        For slot As Integer = 0 To 1
            If mClipPicObject.colClipPic(slot) Is Nothing Then Continue For
            For i As Integer = 1 To mClipPicObject.ClipPicNum(slot)
                Dim m As cClipPic = TryCast(mClipPicObject.colClipPic(slot)(CStr(i)), cClipPic)
                If m Is Nothing Then Continue For
                If m.m_cBKBoard IsNot Nothing Then
                    Index = slot
                    Return i
                End If
            Next i
        Next slot
        Return 0
    End Function

    Private Iterator Function EditorObjectLists(ByVal Index As Integer) As IEnumerable(Of KeyValuePair(Of mObjectCommon.EnumObjectSelect, Hashtable))
        Yield New KeyValuePair(Of mObjectCommon.EnumObjectSelect, Hashtable)(mObjectCommon.EnumObjectSelect.mm_Rect, mRectObject.colRect(Index))
        Yield New KeyValuePair(Of mObjectCommon.EnumObjectSelect, Hashtable)(mObjectCommon.EnumObjectSelect.mm_Brackets, mBracketsObject.colBrackets(Index))
        Yield New KeyValuePair(Of mObjectCommon.EnumObjectSelect, Hashtable)(mObjectCommon.EnumObjectSelect.mm_CurlyBrace, mCurlyBraceObject.colCurlyBrace(Index))
        Yield New KeyValuePair(Of mObjectCommon.EnumObjectSelect, Hashtable)(mObjectCommon.EnumObjectSelect.mm_LeftBracket, mLeftBracketObject.colLeftBracket(Index))
        Yield New KeyValuePair(Of mObjectCommon.EnumObjectSelect, Hashtable)(mObjectCommon.EnumObjectSelect.mm_Line, mLineObject.colLine(Index))
        Yield New KeyValuePair(Of mObjectCommon.EnumObjectSelect, Hashtable)(mObjectCommon.EnumObjectSelect.mm_Arrow, mArrowObject.colArrow(Index))
        Yield New KeyValuePair(Of mObjectCommon.EnumObjectSelect, Hashtable)(mObjectCommon.EnumObjectSelect.mm_Ellipse, mEllipseObject.colEllipse(Index))
        Yield New KeyValuePair(Of mObjectCommon.EnumObjectSelect, Hashtable)(mObjectCommon.EnumObjectSelect.mm_TateTextBox, mTateTextBoxObject.colTateTextBox(Index))
        Yield New KeyValuePair(Of mObjectCommon.EnumObjectSelect, Hashtable)(mObjectCommon.EnumObjectSelect.mm_YokoTextBox, mYokoTextBoxObject.colYokoTextBox(Index))
        Yield New KeyValuePair(Of mObjectCommon.EnumObjectSelect, Hashtable)(mObjectCommon.EnumObjectSelect.mm_LineBalloon, mLineBalloonObject.colLineBalloon(Index))
        Yield New KeyValuePair(Of mObjectCommon.EnumObjectSelect, Hashtable)(mObjectCommon.EnumObjectSelect.mm_ClipPic, mClipPicObject.colClipPic(Index))
        Yield New KeyValuePair(Of mObjectCommon.EnumObjectSelect, Hashtable)(mObjectCommon.EnumObjectSelect.mm_Polygon, mPolygonObject.colPolygon(Index))
        Yield New KeyValuePair(Of mObjectCommon.EnumObjectSelect, Hashtable)(mObjectCommon.EnumObjectSelect.mm_Pole, mPoleObject.colPole(Index))
        Yield New KeyValuePair(Of mObjectCommon.EnumObjectSelect, Hashtable)(mObjectCommon.EnumObjectSelect.mm_Lead, mLeadObject.colLead(Index))
    End Function

    Private Function EditorObjectCount(ByVal objType As mObjectCommon.EnumObjectSelect, ByVal Index As Integer) As Integer
        Select Case objType
            Case mObjectCommon.EnumObjectSelect.mm_Rect : Return mRectObject.RectNum(Index)
            Case mObjectCommon.EnumObjectSelect.mm_Brackets : Return mBracketsObject.BracketsNum(Index)
            Case mObjectCommon.EnumObjectSelect.mm_CurlyBrace : Return mCurlyBraceObject.CurlyBraceNum(Index)
            Case mObjectCommon.EnumObjectSelect.mm_LeftBracket : Return mLeftBracketObject.LeftBracketNum(Index)
            Case mObjectCommon.EnumObjectSelect.mm_Line : Return mLineObject.LineNum(Index)
            Case mObjectCommon.EnumObjectSelect.mm_Arrow : Return mArrowObject.ArrowNum(Index)
            Case mObjectCommon.EnumObjectSelect.mm_Ellipse : Return mEllipseObject.EllipseNum(Index)
            Case mObjectCommon.EnumObjectSelect.mm_TateTextBox : Return mTateTextBoxObject.TateTextBoxNum(Index)
            Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox : Return mYokoTextBoxObject.YokoTextBoxNum(Index)
            Case mObjectCommon.EnumObjectSelect.mm_LineBalloon : Return mLineBalloonObject.LineBalloonNum(Index)
            Case mObjectCommon.EnumObjectSelect.mm_ClipPic : Return mClipPicObject.ClipPicNum(Index)
            Case mObjectCommon.EnumObjectSelect.mm_Polygon : Return mPolygonObject.PolygonNum(Index)
            Case mObjectCommon.EnumObjectSelect.mm_Pole : Return mPoleObject.PoleNum(Index)
            Case mObjectCommon.EnumObjectSelect.mm_Lead : Return mLeadObject.LeadNum(Index)
        End Select
        Return 0
    End Function

    ''' <summary>
    ''' Registers every blackboard object (FlagBKBoard) of the editor's slot Index as the members of
    ''' board, in place of its former members.
    ''' </summary>
    Public Sub SetAllBKBoardMemberAutoShape(ByVal board As cBKBoard, ByVal Index As Integer)
        If board Is Nothing Then Exit Sub
        board.DeleteMember()
        Dim n As Integer = 0
        For Each kv As KeyValuePair(Of mObjectCommon.EnumObjectSelect, Hashtable) In EditorObjectLists(Index)
            If kv.Value Is Nothing Then Continue For
            For i As Integer = 1 To EditorObjectCount(kv.Key, Index)
                Dim o As Object = kv.Value(CStr(i))
                If o Is Nothing Then Continue For
                If Not o.FlagBKBoard Then Continue For
                If kv.Key = mObjectCommon.EnumObjectSelect.mm_ClipPic AndAlso o.m_cBKBoard IsNot Nothing Then Continue For
                board.MemberClass(n) = kv.Key
                board.MemberObjNum(n) = i
                n += 1
            Next i
        Next
    End Sub

    ''' <summary>
    ''' Adds the members of the board of objClass to the editor's selection (SelectedObjectClass).
    ''' </summary>
    Public Sub SelectAllBKMemberAutoShape(ByVal objClass As cClipPic)
        If objClass Is Nothing OrElse objClass.m_cBKBoard Is Nothing Then Exit Sub
        With objClass.m_cBKBoard
            For i As Integer = 0 To .MemberNum - 1
                Dim ub As Integer = cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
                Dim newSel(1, ub + 1) As Integer
                For j As Integer = 0 To ub
                    newSel(0, j) = mObjectCommon.SelectedObjectClass(0, j)
                    newSel(1, j) = mObjectCommon.SelectedObjectClass(1, j)
                Next j
                newSel(0, ub + 1) = .MemberClass(i)
                newSel(1, ub + 1) = .MemberObjNum(i)
                mObjectCommon.SelectedObjectClass = newSel
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Makes the members of the board in the editor's slot Index match the blackboard objects that
    ''' slot holds now (after objects were added, removed or renumbered).
    ''' </summary>
    Public Sub CheckBKBoardMemberAutoShapeObjNum(ByVal Index As Integer)
        Dim board As cClipPic = Nothing
        Try
            board = mObjectCommon.GetBKBoardObject(Index)
        Catch
            board = Nothing
        End Try
        If board Is Nothing OrElse board.m_cBKBoard Is Nothing Then Exit Sub
        SetAllBKBoardMemberAutoShape(board.m_cBKBoard, Index)
    End Sub

    ''' <summary>
    ''' The index in tmpStyleInfo of the style board was made with (same name and row designs, else
    ''' same name); m_BKBoardStyleIndex when none matches.
    ''' </summary>
    Public Function GetBKBoardIndex(ByVal tmpStyleInfo() As BKBoardStyleInfo, ByVal board As cBKBoard) As Integer
        If tmpStyleInfo Is Nothing Or board Is Nothing Then Return m_BKBoardStyleIndex
        Dim byName As Integer = -1
        For i As Integer = 0 To tmpStyleInfo.GetUpperBound(0)
            If tmpStyleInfo(i).tmStyleName <> board.StyleName Then Continue For
            If byName < 0 Then byName = i
            Dim same As Boolean = tmpStyleInfo(i).tmRowDesign IsNot Nothing
            If same Then
                For j As Integer = 0 To BKRowNum - 1
                    If tmpStyleInfo(i).tmRowDesign(j) <> board(j) Then
                        same = False
                        Exit For
                    End If
                Next j
            End If
            If same Then Return i
        Next i
        If byName >= 0 Then Return byName
        Return m_BKBoardStyleIndex
    End Function

    ''' <summary>
    ''' Whether the sketch of the previous picture may be taken over by picture PicNum: not when
    ''' that sketch holds a blackboard while PicNum already has one on its photo (a picture holds one
    ''' board). FlagCommentInfo: PicNum is the picture open in the editor.
    ''' </summary>
    Public Function CheckFormerBKBoard(ByVal PicNum As Integer, ByVal FlagCommentInfo As Boolean) As Boolean
        If PicNum <= 1 Then Return True
        If Not AlbumPictureHasBKBoard(1, PicNum - 1) Then Return True
        Dim hasBoard As Boolean
        If FlagCommentInfo Then
            Dim slot As Integer
            hasBoard = GetBKBoardClipPicNum(slot) > 0 AndAlso slot = 0
        Else
            hasBoard = AlbumPictureHasBKBoard(0, PicNum)
        End If
        If hasBoard Then
            MessageBox.Show("前の豆図には電子黒板があります。この写真には電子黒板が設定済みのため、前の豆図を使用できません。", _
                            "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        Return True
    End Function

    Private Function AlbumBKBoardClipPic(ByVal Index As Integer, ByVal PicNum As Integer) As cClipPic
        If cAlbumObjectDraw.m_colClipPic(Index) Is Nothing Then Return Nothing
        If PicNum < 0 Or PicNum > cDrawPicture.GetUbound(cAlbumObjectArray.ClipPicArray, 1) Then Return Nothing
        For i As Integer = 1 To cAlbumObjectArray.ClipPicArray(Index, PicNum)
            Dim m As cClipPic = TryCast(cAlbumObjectDraw.m_colClipPic(Index)(CStr((PicNum - 1) * cAlbumObjectArray.ObjectNumPerPic + i)), cClipPic)
            If m IsNot Nothing AndAlso m.m_cBKBoard IsNot Nothing Then Return m
        Next i
        Return Nothing
    End Function

    Private Function AlbumPictureHasBKBoard(ByVal Index As Integer, ByVal PicNum As Integer) As Boolean
        Return AlbumBKBoardClipPic(Index, PicNum) IsNot Nothing
    End Function

    Private Function AlbumObjectList(ByVal objType As mObjectCommon.EnumObjectSelect, ByVal Index As Integer) As Hashtable
        Select Case objType
            Case mObjectCommon.EnumObjectSelect.mm_Rect : Return cAlbumObjectDraw.m_colRect(Index)
            Case mObjectCommon.EnumObjectSelect.mm_Brackets : Return cAlbumObjectDraw.m_colBrackets(Index)
            Case mObjectCommon.EnumObjectSelect.mm_CurlyBrace : Return cAlbumObjectDraw.m_colCurlyBrace(Index)
            Case mObjectCommon.EnumObjectSelect.mm_LeftBracket : Return cAlbumObjectDraw.m_colLeftBracket(Index)
            Case mObjectCommon.EnumObjectSelect.mm_Line : Return cAlbumObjectDraw.m_colLine(Index)
            Case mObjectCommon.EnumObjectSelect.mm_Arrow : Return cAlbumObjectDraw.m_colArrow(Index)
            Case mObjectCommon.EnumObjectSelect.mm_Ellipse : Return cAlbumObjectDraw.m_colEllipse(Index)
            Case mObjectCommon.EnumObjectSelect.mm_TateTextBox : Return cAlbumObjectDraw.m_colTateTextBox(Index)
            Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox : Return cAlbumObjectDraw.m_colYokoTextBox(Index)
            Case mObjectCommon.EnumObjectSelect.mm_LineBalloon : Return cAlbumObjectDraw.m_colLineBalloon(Index)
            Case mObjectCommon.EnumObjectSelect.mm_ClipPic : Return cAlbumObjectDraw.m_colClipPic(Index)
            Case mObjectCommon.EnumObjectSelect.mm_Polygon : Return cAlbumObjectDraw.m_colPolygon(Index)
            Case mObjectCommon.EnumObjectSelect.mm_Pole : Return cAlbumObjectDraw.m_colPole(Index)
            Case mObjectCommon.EnumObjectSelect.mm_Lead : Return cAlbumObjectDraw.m_colLead(Index)
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Whether some photo board of the album differs from the board of objClass in width, place,
    ''' offset or shade.
    ''' </summary>
    Public Function AlbumBKBoardHasDifferentSizeOrLocation(ByVal objClass As cClipPic) As Boolean
        If objClass Is Nothing OrElse objClass.m_cBKBoard Is Nothing Then Return False
        Dim src As cBKBoard = objClass.m_cBKBoard
        For PicNum As Integer = 1 To cDrawPicture.GetUbound(cPublicVar.PicArray, 0)
            Dim m As cClipPic = AlbumBKBoardClipPic(0, PicNum)
            If m Is Nothing Then Continue For
            With m.m_cBKBoard
                If .WidthIndex <> src.WidthIndex Or .LocationIndex <> src.LocationIndex Or .LocationOffset <> src.LocationOffset _
                   Or .AddShade <> src.AddShade Or .ShadeLocationIndex <> src.ShadeLocationIndex Then Return True
            End With
        Next PicNum
        Return False
    End Function

    ''' <summary>
    ''' Gives every photo board of the album the width, place, offset and shade of the board of
    ''' objClass, then remakes each board's picture file and places it on its photo again.
    ''' </summary>
    Public Sub ChangeAlbumBKBoardSizeAndLocationForAllPic(ByVal objClass As cClipPic)
        If objClass Is Nothing OrElse objClass.m_cBKBoard Is Nothing Then Exit Sub
        Dim src As cBKBoard = objClass.m_cBKBoard
        For PicNum As Integer = 1 To cDrawPicture.GetUbound(cPublicVar.PicArray, 0)
            Dim m As cClipPic = AlbumBKBoardClipPic(0, PicNum)
            If m Is Nothing Then Continue For
            With m.m_cBKBoard
                .WidthIndex = src.WidthIndex
                .LocationIndex = src.LocationIndex
                .LocationOffset = src.LocationOffset
                .AddShade = src.AddShade
                .ShadeLocationIndex = src.ShadeLocationIndex
            End With
            Dim pn As Integer = PicNum
            Dim mf As Metafile = MakeMetaBKBoardCore(m.m_cBKBoard, Nothing, True, _
                Function(t As mObjectCommon.EnumObjectSelect, n As Integer) As Object
                    Dim col As Hashtable = AlbumObjectList(t, 0)
                    If col Is Nothing Then Return Nothing
                    Return col(CStr((pn - 1) * cAlbumObjectArray.ObjectNumPerPic + n))
                End Function)
            If mf IsNot Nothing Then
                Dim h As IntPtr = mf.GetHenhmetafile()
                If m.FileName IsNot Nothing AndAlso m.FileName.Length > 0 _
                   AndAlso mFileSave.MakeSubFolder(cPublicVar.m_AlbumTempDataFolderPath, cAlbumObjectDraw.ClipFolder) Then
                    Dim path As String = cPublicVar.m_AlbumTempDataFolderPath & cAlbumObjectDraw.ClipFolder & cPublicVar.m_strPathSeparatorChar & m.FileName
                    cAPIFunctions.DeleteEnhMetaFile(cAPIFunctions.CopyEnhMetaFile(h, path))
                End If
                cAPIFunctions.DeleteEnhMetaFile(h)
                mf.Dispose()
            End If
            Dim sz As Size = GetBKBoardRectF(m.m_cBKBoard, Nothing)
            m.pX2 = m.PX1 + sz.Width
            m.pY2 = m.PY1 + sz.Height
            Dim x1, y1, x2, y2 As Single
            If mObjectCommon.GetAlbumBKBoardLocation(PicNum, m, x1, y1, x2, y2, 0, 0, 1.0F, cPublicVar.m_FlagPaperSize) Then
                m.PX1 = x1 : m.PY1 = y1 : m.pX2 = x2 : m.pY2 = y2
            End If
        Next PicNum
    End Sub
#End Region

#Region "スタイル"
    Private Function NewRegularStyleInfo() As BKBoardStyleInfo()
        Dim info() As BKBoardStyleInfo = Nothing
        Dim idx As Integer
        Dim list() As String = Nothing
        SetRegularBKBoardStyleInfo(info, idx, list)
        Return info
    End Function

    Private Function NewRegularRowItemList() As String()
        Dim info() As BKBoardStyleInfo = Nothing
        Dim idx As Integer
        Dim list() As String = Nothing
        SetRegularBKBoardStyleInfo(info, idx, list)
        Return list
    End Function

    Private Sub SetRegularStyle(ByRef s As BKBoardStyleInfo, ByVal Name As String, ByVal Designs As String, ByVal Items1 As String, ByVal Items2 As String)
        s.Initialize()
        s.tmStyleName = Name
        Dim d() As String = Designs.Split(","c)
        Dim i1() As String = Items1.Split(","c)
        Dim i2() As String = Items2.Split(","c)
        For i As Integer = 0 To BKRowNum - 1
            s.tmRowDesign(i) = d(i)
            s.tmRowItem1ListString(i) = i1(i)
            s.tmRowItem2ListString(i) = i2(i)
        Next i
        With s.tmBKBoardStyle
            .tmRatioIndex = 0
            .tmBackColorIndex = mObjectCommon.InitBKBoardBackColorIndex
            .tmLineColorIndex = mObjectCommon.InitBKBoardLineColorIndex
            .tmOuterLineWeightIndex = 4
            .tmInnerLineWeightIndex = 1
            .tmAddShade = False
            .tmShadeLocationIndex = EnumLocationIndex.MM_RightBottom
            .tmWidthIndex = 6
            .tmLocationIndex = EnumLocationIndex.MM_RightBottom
            .tmLocationOffset = 0
        End With
        With s.tmRowItemFont
            .tmFontName = mObjectCommon.InitFontName
            .tmFontBold = False
            .tmFontSizeIndex = 4
            .tmFontColorIndex = mObjectCommon.InitBKBoardLineColorIndex
            .tmBKItemAlignH = mObjectCommon.nAlignH.mm_Center
            .tmItem1Adjust = 0
            .tmItem2Adjust = 0
        End With
        With s.tmRowContentFont
            .tmFontName = mObjectCommon.InitFontName
            .tmFontBold = False
            .tmFontSizeIndex = 4
            .tmFontColorIndex = mObjectCommon.InitBKBoardLineColorIndex
            .tmBKContentAlignH = mObjectCommon.nAlignH.mm_hLeft
        End With
    End Sub

    ''' <summary>
    ''' Puts the eight regular styles, style 0 as the current one and the regular item names into
    ''' the arrays given.
    ''' </summary>
    Public Sub SetRegularBKBoardStyleInfo(ByRef tmpStyleInfo() As BKBoardStyleInfo, ByRef tmpStyleIndex As Integer, ByRef tmpRowItemList() As String)
        ReDim tmpStyleInfo(BKStyleNum - 1)
        SetRegularStyle(tmpStyleInfo(0), "標準", "A2,A2,A2,A2,A2,A2,A2", "工事名,工種,種別,測点,撮影日,施工者,備考", ",,,,,,")
        SetRegularStyle(tmpStyleInfo(1), "二段組", "A2,A3,A3,A3,A2,A2,A2", "工事名,工種,測点,設計,撮影箇所,施工者,備考", ",種別,撮影日,実測,,,")
        SetRegularStyle(tmpStyleInfo(2), "略図（右）", "A2,A2,C1,C2,C2,C3,A2", "工事名,工種,測点,設計,実測,撮影日,施工者", ",,,,,,")
        SetRegularStyle(tmpStyleInfo(3), "略図（下）", "A2,A2,A2,B1,B2,B3,A2", "工事名,工種,測点,,,,施工者", ",,,,,,")
        SetRegularStyle(tmpStyleInfo(4), "項目＋略図", "A2,A2,D1,D2,D3,A2,A2", "工事名,工種,設計,実測,備考,撮影日,施工者", ",,,,,,")
        SetRegularStyle(tmpStyleInfo(5), "工事名大", "A1,A2,A2,A2,A2,A2,A2", ",工種,種別,測点,撮影日,施工者,備考", ",,,,,,")
        SetRegularStyle(tmpStyleInfo(6), "略図大", "A2,B1,B2,B2,B2,B2,B3", "工事名,,,,,,", ",,,,,,")
        SetRegularStyle(tmpStyleInfo(7), "二段組＋略図", "A2,A3,A3,C1,C2,C3,A2", "工事名,工種,測点,設計,実測,撮影箇所,施工者", ",種別,撮影日,,,,")
        tmpStyleIndex = 0
        ReDim tmpRowItemList(BKRowItemListNum - 1)
        Dim items() As String = {"工事名", "工種", "種別", "細別", "測点", "撮影日", "撮影箇所", "施工者", "発注者", "立会者", _
                                 "設計", "実測", "位置", "状況", "撮影者", "備考"}
        For i As Integer = 0 To BKRowItemListNum - 1
            If i <= items.GetUpperBound(0) Then
                tmpRowItemList(i) = items(i)
            Else
                tmpRowItemList(i) = String.Empty
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Writes the styles, the current style index and the item names to style file strPath
    ''' (BKBoardStyle.ini or a *.sty file): a title line, the version, then the block
    ''' mSettingFileReadAndWrite.WriteBKBoardStyle writes.
    ''' </summary>
    Public Sub WriteBKBoardStyleInfo(ByVal strPath As String, ByVal tmpStyleIndex As Integer, ByVal tmpStyleInfo() As BKBoardStyleInfo, ByVal tmpRowItemList() As String)
        Dim sw As StreamWriter = Nothing
        Try
            sw = New StreamWriter(strPath, False, cAlbum1.GetPhotomasEncoding(strPath, cAlbum1.EnumFileReadOrSave.MM_FileSave))
            sw.WriteLine(BKStyleFileTitle)
            sw.WriteLine(mFileSave.NewVersion)
            mSettingFileReadAndWrite.WriteBKBoardStyle(sw, tmpStyleIndex, tmpStyleInfo, tmpRowItemList)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            If sw IsNot Nothing Then sw.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reads a style file written by WriteBKBoardStyleInfo into the arrays given. False when the
    ''' file is missing, is not a style file or cannot be read (the arrays may then be partly
    ''' filled).
    ''' </summary>
    Public Function ReadBKBoardStyleInfo(ByVal strPath As String, ByRef tmpStyleIndex As Integer, ByRef tmpStyleInfo() As BKBoardStyleInfo, ByRef tmpRowItemList() As String) As Boolean
        Try
            If Not File.Exists(strPath) Then Return False
            Dim lines() As String = File.ReadAllLines(strPath, cAlbum1.GetPhotomasEncoding(strPath, cAlbum1.EnumFileReadOrSave.MM_FileRead))
            If lines.Length < 3 OrElse lines(0) <> BKStyleFileTitle Then Return False
            If tmpStyleInfo Is Nothing OrElse tmpStyleInfo.Length < BKStyleNum Then ReDim Preserve tmpStyleInfo(BKStyleNum - 1)
            For i As Integer = 0 To tmpStyleInfo.GetUpperBound(0)
                If tmpStyleInfo(i).tmRowDesign Is Nothing Then tmpStyleInfo(i).Initialize()
            Next i
            If tmpRowItemList Is Nothing OrElse tmpRowItemList.Length < BKRowItemListNum Then ReDim Preserve tmpRowItemList(BKRowItemListNum - 1)
            cDrawPicture.m_strData = lines
            mSettingFileReadAndWrite.ReadBKBoardStyle(lines(1), tmpStyleIndex, tmpStyleInfo, tmpRowItemList, 2)
            If tmpStyleIndex < 0 Or tmpStyleIndex > tmpStyleInfo.GetUpperBound(0) Then tmpStyleIndex = 0
            Return True
        Catch
            cDrawPicture.m_strData = Nothing
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the styles from style file strPath into m_BKBoardStyleInfo, m_BKBoardStyleIndex and
    ''' m_RowItemList; the regular styles when the file is missing or cannot be read.
    ''' </summary>
    Public Sub SetBKBoardStyleInfo(ByVal strPath As String)
        If ReadBKBoardStyleInfo(strPath, m_BKBoardStyleIndex, m_BKBoardStyleInfo, m_RowItemList) = False Then
            SetRegularBKBoardStyleInfo(m_BKBoardStyleInfo, m_BKBoardStyleIndex, m_RowItemList)
        End If
    End Sub
#End Region

End Module
End Namespace

Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' アルバム欄のページの組み立て：用紙・余白・ヘッダー・フッター・写真枠・タイトル・コメント・マメ図の
    ''' 位置と大きさ（mm）をレイアウト設定（tmStyle）から求め、ページパネルとその上のコントロールを並べる。
    ''' 写真枠の大きさは cAlbumObjectDraw.GetAlbumPictureSize と同じ式で求める（貼付物の拡大縮小の基準）。
    ''' 写真の並びは列ごと（1 列目の上から下、次の列）で、画面の大きさは mm × CMillToPixel × PageScale。
    ''' </summary>
    Module cAlbumLayout

#Region "公開変数"
        ''' <summary>アルバム欄を描き直している間 True（拡大・縮小やページ送りの再入を止める）。</summary>
        Public m_FlagDraw As Boolean
        ''' <summary>印刷・Excel 保存の前処理中 True（その間はアルバム欄の操作を受け付けない）。</summary>
        Public m_FlagPrePrint As Boolean
        ''' <summary>ページビューへドラッグ中の落とし先の写真番号（無いとき -1）。</summary>
        Public m_PicPageViewDropTargetPicNum As Integer = -1
        ''' <summary>ページビューの段数（3 または 5）。</summary>
        Public m_PicPageViewRow As Integer = 3
        ''' <summary>ページの左右の余白（ピクセル）。</summary>
        Public PageMarginH As Single
        ''' <summary>ページの上下の余白（ピクセル、ページ番号ラベルの分を含まない）。</summary>
        Public PageMarginV As Single
        ''' <summary>ページの綴じ側に描く帯の幅（ピクセル）。</summary>
        Public PageStripeWidth As Integer = 2
        ''' <summary>アルバム欄右の縦スクロールバー欄の幅（ピクセル）。</summary>
        Public Panel2Width As Integer

        ''' <summary>ページの片側（左・右・単ページ）ごとの枠線の書式。添字は cPublicVar.EnumAngle。</summary>
        Public Structure AlbumAngleInfo
            Public tmpHeaderStyle1 As Integer
            Public tmpHeaderStyle2 As Integer
            Public tmpHeaderStyleColor As Integer
            Public tmpFooterStyle1 As Integer
            Public tmpFooterStyle2 As Integer
            Public tmpFooterStyleColor As Integer
            Public tmpTitleStyle1 As Integer
            Public tmpTitleStyle2 As Integer
            Public tmpTitleStyleColor As Integer
            Public tmpCommentStyle1 As Integer
            Public tmpCommentStyle2 As Integer
            Public tmpCommentStyleColor As Integer
            Public tmpMamezuStyle1 As Integer
            Public tmpMamezuStyle2 As Integer
            Public tmpMamezuStyleColor As Integer
            Public tmpPicStyle1 As Integer
            Public tmpPicStyle2 As Integer
            Public tmpPicStyleColor As Integer
        End Structure

        ''' <summary>0 左ページ、1 右ページ、2 単ページ。</summary>
        Public m_AlbumAngleInfo(2) As AlbumAngleInfo
#End Region

#Region "Win32"
        ''' <summary>EM_SETPARAFORMAT に渡す段落書式（行間の指定に使う）。</summary>
        <StructLayout(LayoutKind.Sequential)> _
        Public Structure PARAFORMAT2
            ''' <summary>
            ''' SetLineSpace sets cbSize to the marshalled size of this structure before sending it.
            ''' </summary>
            Public cbSize As Integer
            Public dwMask As Integer
            Public wNumbering As Short
            Public wEffects As Short
            Public dxStartIndent As Integer
            Public dxRightIndent As Integer
            Public dxOffset As Integer
            Public wAlignment As Short
            Public cTabCount As Short
            <MarshalAs(UnmanagedType.ByValArray, SizeConst:=32)> _
            Public rgxTabs() As Integer
            Public dySpaceBefore As Integer
            Public dySpaceAfter As Integer
            Public dyLineSpacing As Integer
            Public sStyle As Short
            Public bLineSpacingRule As Byte
            Public bOutlineLevel As Byte
            Public wShadingWeight As Short
            Public wShadingStyle As Short
            Public wNumberingStart As Short
            Public wNumberingStyle As Short
            Public wNumberingTab As Short
            Public wBorderSpace As Short
            Public wBorderWidth As Short
            Public wBorders As Short
        End Structure

        ''' <summary>SendMessage（lParam は整数）。</summary>
        Public Function SendMessageLong(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
            Return User32.SendMessageA(hwnd, wMsg, wParam, lParam)
        End Function

        ''' <summary>SendMessage（lParam は段落書式）。EM_SETPARAFORMAT に使う。</summary>
        Public Function SendMessagePARAFORMAT2(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As PARAFORMAT2) As Integer
            Return User32.SendMessageParaFormat(hwnd, wMsg, wParam, lParam)
        End Function

        ''' <summary>
        ''' These are Win32 rich-edit values. With rule 4, dyLineSpacing is the exact line spacing
        ''' in twips, and the PFM_LINESPACING mask tells the control to apply only the line-spacing
        ''' fields.
        ''' </summary>
        Private Const EM_SETSEL As Integer = &HB1
        Private Const EM_SETPARAFORMAT As Integer = &H447
        Private Const PFM_LINESPACING As Integer = &H100
        Private Const MSLN_LINESPACINGEXACTLY As Byte = 4
#End Region

#Region "ページの寸法（mm）"
        ''' <summary>1 ページ分の寸法。位置はページの左上からの mm。</summary>
        Public Structure PageGeometry
            Public PaperW As Single
            Public PaperH As Single
            ''' <summary>
            ''' GetPageGeometry uses Tate as the number of cells down the page (rows) and Yoko as
            ''' the number of cells across it (columns).
            ''' </summary>
            Public Tate As Integer
            Public Yoko As Integer
            Public FlagHeader As Boolean
            Public FlagFooter As Boolean
            Public FlagTitle As Boolean
            Public FlagComment As Boolean
            Public FlagMamezu As Boolean
            Public HeaderRect As RectangleF
            Public FooterRect As RectangleF
            ''' <summary>写真枠の幅・高さ。</summary>
            Public PicW As Single
            Public PicH As Single
            ''' <summary>タイトル・コメント欄の幅（写真枠の横）。</summary>
            Public ComW As Single
            ''' <summary>タイトル欄の高さとその下の間隔（タイトルが無いとき 0）。</summary>
            Public TitleH As Single
            Public TitleGap As Single
            ''' <summary>コメント欄の高さ（写真枠の高さからタイトル分を引いたもの）。</summary>
            Public CommentH As Single
            ''' <summary>コメント欄の下に重ねるマメ図の幅・高さ。</summary>
            Public MamezuW As Single
            Public MamezuH As Single
            ''' <summary>各セルの写真枠の左上と文字欄の左 x（添字はページ内の番号 0 から）。</summary>
            Public PicLeft() As Single
            Public PicTop() As Single
            Public TextLeft() As Single
        End Structure

        ''' <summary>マメ図の縦横比（高さ / 幅）。コメント情報画面のマメ図欄と同じ比。</summary>
        Private Const MamezuAspect As Single = 176.0F / 298.0F

        Private Function ClampPage(ByVal PageNum As Integer) As Integer
            ' Page numbers are clamped to the valid indexes of tmPageInfo. When there are no
            ' pages, 0 is returned, so callers must check the bound before indexing tmPageInfo, as
            ' GetPageGeometry does.
            Dim ub As Integer = cDrawPicture.GetUbound(cPublicVar.tmPageInfo, 0)
            If ub < 0 Then Return 0
            If PageNum < 0 Then Return 0
            If PageNum > ub Then Return ub
            Return PageNum
        End Function

        ''' <summary>
        ''' ページ PageNum（Side 0 は左ページ・単ページ、1 は右ページ）の寸法を求める。綴じ側の余白の
        ''' 取り方はページパネルのクリック判定（余白クリック）と同じ。
        ''' </summary>
        Public Function GetPageGeometry(ByVal PageNum As Integer, Optional ByVal Side As Integer = 0) As PageGeometry
            Dim g As New PageGeometry
            Dim pg As Integer = ClampPage(PageNum)
            Dim sel As Integer = 0
            If cDrawPicture.GetUbound(cPublicVar.tmPageInfo, 0) >= 0 Then sel = cPublicVar.tmPageInfo(pg).tmFlagSelectedPaper
            ' A paper selection outside 0–9 falls back to 0. The same index selects the margin
            ' arrays below.
            If sel < 0 Or sel > 9 Then sel = 0

            cAlbum1.GetAlbumPaperSize(sel, g.PaperW, g.PaperH, False)
            ' If the paper lookup gives no positive size, the page is treated as 210 × 297 mm.
            If g.PaperW <= 0 Or g.PaperH <= 0 Then
                g.PaperW = 210 : g.PaperH = 297
            End If

            Dim mL, mR, mU, mD As Single
            ' For Side 0, GetFlagTY decides the margins. When it is 0, the left and right margins
            ' swap and top and bottom stay as stored; otherwise left and right stay and top and
            ' bottom swap. Side 1 always uses the stored margins.
            If Side = 0 Then
                If cPageAttribute.GetFlagTY(pg) = 0 Then
                    mL = cPublicVar.Rmargin(sel) : mR = cPublicVar.Lmargin(sel)
                    mU = cPublicVar.Umargin(sel) : mD = cPublicVar.Dmargin(sel)
                Else
                    mL = cPublicVar.Lmargin(sel) : mR = cPublicVar.Rmargin(sel)
                    mU = cPublicVar.Dmargin(sel) : mD = cPublicVar.Umargin(sel)
                End If
            Else
                mL = cPublicVar.Lmargin(sel) : mR = cPublicVar.Rmargin(sel)
                mU = cPublicVar.Umargin(sel) : mD = cPublicVar.Dmargin(sel)
            End If

            ' At least one row and one column, so the divisions by Tate and Yoko below never
            ' divide by zero.
            g.Tate = Math.Max(1, cPageAttribute.GetTateNum(pg))
            g.Yoko = Math.Max(1, cPageAttribute.GetYokoNum(pg))
            g.FlagHeader = cPageAttribute.GetFlagHeader(pg)
            g.FlagFooter = cPageAttribute.GetFlagFooter(pg)
            g.FlagTitle = cPageAttribute.GetFlagTitle(pg)
            g.FlagComment = cPageAttribute.GetFlagComment(pg)
            ' The mamezu counts only on pages that also show comments.
            g.FlagMamezu = g.FlagComment AndAlso cPageAttribute.GetMamezuShow(pg)

            Dim headBox As Single = If(g.FlagHeader, CSng(cPageAttribute.GetHeadH(pg)), 0)
            Dim footBox As Single = If(g.FlagFooter, CSng(cPageAttribute.GetFootH(pg)), 0)
            ' headBox is the height of the header box itself. headH adds the gap below it (GetHPV)
            ' and is the amount taken off the page height. The footer works the same way.
            Dim headH As Single = If(g.FlagHeader, headBox + cPageAttribute.GetHPV(pg), 0)
            Dim footH As Single = If(g.FlagFooter, footBox + cPageAttribute.GetFPV(pg), 0)
            Dim ppv As Single = cPageAttribute.GetPPV(pg)
            Dim pph As Single = cPageAttribute.GetPPH(pg)
            Dim ratio As Single = cPageAttribute.GetnRatio(pg)
            ' ratio is width divided by height (PWn = PHn × ratio). A missing value defaults to
            ' 4:3.
            If ratio <= 0 Then ratio = 4.0F / 3.0F
            Dim pch As Single = 0, cmin As Single = 0
            ' The picture-to-text gap and the minimum text width count only when a title or
            ' comment is shown. The maximum width is read in every case.
            If g.FlagTitle Or g.FlagComment Then
                pch = cPageAttribute.GetPCH(pg)
                cmin = cPageAttribute.GetCommentMinW(pg)
            End If
            Dim cmax As Single = cPageAttribute.GetCommentMaxW(pg)

            ' 写真枠：行の高さで決まる幅が列に入らなければ列の幅で決める（縦横比は ratio のまま）
            Dim PHn As Single = (g.PaperH - (g.Tate - 1) * ppv - mU - mD - headH - footH) / g.Tate
            ' Worked example on A4 with 10 mm margins, 3 rows, a 5 mm row gap, no header or footer
            ' and 4:3: PHn = (297 − 10 − 20) / 3 = 89 and PWn ≈ 118.7. With 1 column and no text,
            ' FreeW = 190, so height decides (118.7 × 89). With 2 columns and a 5 mm gap, FreeW =
            ' 92.5, so width decides (92.5 × 69.4).
            Dim PWn As Single = PHn * ratio
            Dim FreeW As Single = (g.PaperW - mL - mR - g.Yoko * (cmin + pch) - (g.Yoko - 1) * pph) / g.Yoko
            If PWn <= FreeW Then
                g.PicW = PWn : g.PicH = PHn
            Else
                g.PicW = FreeW : g.PicH = FreeW / ratio
            End If
            ' Settings that are too tight give negative sizes. These are clamped to 0 here, and
            ' IsLayoutValid then rejects the page.
            If g.PicW < 0 Then g.PicW = 0
            If g.PicH < 0 Then g.PicH = 0

            ' 文字欄：写真枠・間隔の残りの幅（最小幅 0 のときは文字欄なし）
            If cmin = 0 Then
                g.ComW = 0
            Else
                g.ComW = (g.PaperW - mL - mR - g.Yoko * (g.PicW + pch) - (g.Yoko - 1) * pph) / g.Yoko
            End If
            If g.ComW < 0 Then g.ComW = 0

            Dim kuukanT As Single = 0, kuukanL As Single = 0
            If g.Tate > 1 Then
                ' The row gap is the height left over after the pictures, shared between the rows.
                ' When height decided the picture size, this equals ppv. With two rows and a
                ' larger gap, half of it goes between the rows and OffsetY puts a quarter above,
                ' so the pair stays centred.
                Dim t As Single = (g.PaperH - g.Tate * g.PicH - headH - footH - mU - mD) / (g.Tate - 1)
                If g.Tate = 2 And t > ppv Then kuukanT = t / 2 Else kuukanT = t
            End If
            If g.Yoko > 1 Then
                Dim y As Single = (g.PaperW - mL - mR - g.Yoko * (g.PicW + pch + g.ComW)) / (g.Yoko - 1)
                ' The same applies across the page, but only for two columns with no text column.
                ' There the halving applies once the gap exceeds twice pph, and OffsetX centres
                ' the pair.
                If g.Yoko = 2 And cmin = 0 And y > pph * 2 Then kuukanL = y / 2 Else kuukanL = y
            End If

            Dim OffsetX As Single = 0, OffsetY As Single = 0
            If g.Yoko = 1 Then
                ' A single column with no text is centred horizontally. A single column whose text
                ' width exceeds a positive cmax has its text cut to cmax, and the picture and text
                ' are centred together.
                If Not (g.FlagTitle Or g.FlagComment) Then
                    OffsetX = (g.PaperW - mL - mR - g.PicW) / 2
                ElseIf cmax > 0 AndAlso g.ComW > cmax Then
                    ' 広すぎる文字欄は最大幅にして、写真枠と文字欄を残りの幅の中央に置く
                    OffsetX = (g.PaperW - mL - mR - g.PicW - cmax - pch) / 2
                    g.ComW = cmax
                End If
            ElseIf g.Yoko = 2 And cmin = 0 And kuukanL > 0 Then
                OffsetX = kuukanL / 2
            End If
            If g.Tate = 1 Then
                ' A single row is centred vertically in the height left between the header and
                ' footer.
                OffsetY = (g.PaperH - mU - mD - headH - footH - g.PicH) / 2
            ElseIf g.Tate = 2 And kuukanT > 0 Then
                OffsetY = kuukanT / 2
            End If
            ' An offset below zero from a cramped page is clamped to 0, so the cells start at the
            ' margin.
            If OffsetX < 0 Then OffsetX = 0
            If OffsetY < 0 Then OffsetY = 0

            ' The group width is all columns minus the trailing gap. The header and footer span it
            ' and move with OffsetX. When it is zero or less, the full printable width is used.
            Dim GroupW As Single = g.Yoko * (g.PicW + pch + g.ComW + kuukanL) - kuukanL
            If GroupW <= 0 Then GroupW = g.PaperW - mL - mR
            g.HeaderRect = New RectangleF(mL + OffsetX, mU, GroupW, headBox)
            g.FooterRect = New RectangleF(mL + OffsetX, g.PaperH - mD - footBox, GroupW, footBox)

            ' 文字欄の中：上にタイトル、その下にコメント、コメントの下部にマメ図
            If g.FlagTitle Then
                ' The title height is capped at the picture height. The gap below is then shrunk
                ' so that title and gap together never exceed the picture height, and the comment
                ' gets whatever is left.
                g.TitleH = Math.Min(cPageAttribute.GetTitleH(pg), g.PicH)
                g.TitleGap = cPageAttribute.GetTCV(pg)
                If g.TitleH + g.TitleGap > g.PicH Then g.TitleGap = Math.Max(0, g.PicH - g.TitleH)
            End If
            g.CommentH = g.PicH - g.TitleH - g.TitleGap
            If g.CommentH < 0 Then g.CommentH = 0
            If g.CommentH > 0 AndAlso g.ComW > 0 Then
                ' マメ図はコメント欄の文字の高さ（tmCommentH）の下の残り。文字の高さが欄を超えるか 0 なら半分。
                Dim textH As Single = cPageAttribute.GetCommentH(pg)
                ' Example: a comment 60 mm high with a 15 mm text height leaves MamezuH 45 and
                ' MamezuW ≈ 76.2. If ComW is 68.3, the width is capped to 68.3 and the height
                ' becomes ≈ 40.3, keeping the aspect ratio.
                If textH <= 0 Or textH >= g.CommentH Then textH = g.CommentH / 2
                g.MamezuH = g.CommentH - textH
                g.MamezuW = g.MamezuH / MamezuAspect
                If g.MamezuW > g.ComW Then
                    g.MamezuW = g.ComW
                    g.MamezuH = g.MamezuW * MamezuAspect
                End If
            End If

            Dim n As Integer = g.Tate * g.Yoko
            ReDim g.PicLeft(n - 1)
            ReDim g.PicTop(n - 1)
            ReDim g.TextLeft(n - 1)
            Dim OneW As Single = g.PicW + pch + g.ComW + kuukanL
            Dim OneH As Single = g.PicH + kuukanT
            Dim PicBaseX, TextBaseX As Single
            ' When m_FlagCommentAlign is True, the text column sits to the left of the picture,
            ' and the pch gap stays between them.
            If cPublicVar.m_FlagCommentAlign = False Then
                PicBaseX = mL + OffsetX
                TextBaseX = PicBaseX + g.PicW + pch
            Else
                TextBaseX = mL + OffsetX
                PicBaseX = TextBaseX + g.ComW + pch
            End If
            ' Cells are numbered down each column, then across. With 3 rows and 2 columns, k = 4
            ' is column 1, row 1.
            For k As Integer = 0 To n - 1
                Dim col As Integer = k \ g.Tate
                Dim row As Integer = k Mod g.Tate
                g.PicLeft(k) = col * OneW + PicBaseX
                g.TextLeft(k) = col * OneW + TextBaseX
                g.PicTop(k) = row * OneH + mU + headH + OffsetY
            Next
            Return g
        End Function

        ''' <summary>
        ''' レイアウトが成り立つか：写真枠が最小幅以上、文字欄が最小幅以上、ヘッダー・フッター・タイトル・
        ''' コメントの文字の高さが枠に入る。
        ''' </summary>
        Public Function IsLayoutValid(ByVal PageNum As Integer) As Boolean
            Try
                ' Uses the same geometry as the screen layout, so a page fails here exactly when
                ' the drawn frames would be empty or too small. Any exception also counts as
                ' invalid.
                Dim g As PageGeometry = GetPageGeometry(PageNum)
                Dim pg As Integer = ClampPage(PageNum)
                If g.PicW <= 0 Or g.PicH <= 0 Then Return False
                If g.PicW < cPageAttribute.GetPhotoMin(pg) Then Return False
                If (g.FlagTitle Or g.FlagComment) AndAlso cPageAttribute.GetCommentMinW(pg) > 0 Then
                    If g.ComW < cPageAttribute.GetCommentMinW(pg) Then Return False
                End If
                ' The raw title height is checked, because the TitleH in the geometry is already
                ' capped at PicH and would always pass.
                If g.FlagTitle AndAlso cPageAttribute.GetTitleH(pg) > g.PicH Then Return False
                If g.FlagComment AndAlso g.CommentH <= 0 Then Return False
                ' The comment text height from the settings must fit inside the comment box that
                ' is left after the title and gap.
                If g.FlagComment AndAlso cPageAttribute.GetCommentH(pg) > g.CommentH Then Return False
                If g.FlagHeader AndAlso g.HeaderRect.Height <= 0 Then Return False
                If g.FlagFooter AndAlso g.FooterRect.Height <= 0 Then Return False
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <summary>ページ PageNum のマメ図の大きさ（100% 表示のピクセル）。マメ図を表示しないページも同じ大きさ（文字欄の無いページは 0）。</summary>
        Public Sub GetMamezuRealSize(ByVal PageNum As Integer, ByRef MamezuSize As SizeF, ByVal FlagPaperSize As Integer)
            Try
                Dim g As PageGeometry = GetPageGeometry(PageNum)
                ' The size is millimetres converted at 100% scale. SetMamezuPos multiplies it by
                ' the display scale.
                MamezuSize = New SizeF(g.MamezuW * cPublicVar.CMillToPixelX, g.MamezuH * cPublicVar.CMillToPixelY)
            Catch
                MamezuSize = New SizeF(0, 0)
            End Try
        End Sub

        ''' <summary>ページ PageNum のコメント欄の大きさ（100% 表示のピクセル）。</summary>
        Public Sub GetAlbumCommentSize(ByVal PageNum As Integer, ByRef CommentSize As SizeF, ByVal FlagPaperSize As Integer, ByVal FlagPrint As Boolean)
            Try
                Dim g As PageGeometry = GetPageGeometry(PageNum)
                ' Pages with comments off report an empty size, even when the text column has
                ' width.
                If Not g.FlagComment Then
                    CommentSize = New SizeF(0, 0)
                Else
                    CommentSize = New SizeF(g.ComW * cPublicVar.CMillToPixelX, g.CommentH * cPublicVar.CMillToPixelY)
                End If
            Catch
                CommentSize = New SizeF(0, 0)
            End Try
        End Sub
#End Region

#Region "文字の大きさと行間"
        ''' <summary>
        ''' Both caches keep their last value until the matching Get...LineStrMaxLength call is made
        ''' again. A value of 0 means the width is unknown.
        ''' </summary>
        Private m_CommentLineStrMaxLength As Single
        Private m_CommentInfoLineStrMaxLength As Single

        ''' <summary>表示倍率 PageScale でのフォントの大きさ（ポイント）。</summary>
        Public Function GetFontSize(ByVal FontSize As Single, ByVal PageScale As Single) As Single
            ' A scale of zero or less is treated as 1, and the result is never below 1 pt. For
            ' example, 10.5 pt at 0.8 gives 8.4 pt.
            If PageScale <= 0 Then PageScale = 1
            Dim s As Single = FontSize * PageScale
            If s < 1 Then s = 1
            Return s
        End Function

        ''' <summary>全角 1 文字の幅（ピクセル）。</summary>
        Private Function MeasureCharWidth(ByVal FontName As String, ByVal SizeInPoints As Single) As Single
            If SizeInPoints <= 0 Then Return 0
            Try
                Using f As New Font(FontName, SizeInPoints)
                    ' The width of one full-width character with no padding. If the font cannot be
                    ' created, the point size converted with CPointToPixelX is used instead.
                    Return TextRenderer.MeasureText("あ", f, Size.Empty, TextFormatFlags.NoPadding).Width
                End Using
            Catch
                Return SizeInPoints * cPublicVar.CPointToPixelX
            End Try
        End Function

        ''' <summary>ページ PageNum のコメント 1 行に入る全角文字数（印刷の大きさで数える）。</summary>
        Private Function CalcCommentLineStrMaxLength(ByVal PageNum As Integer) As Single
            Try
                Dim g As PageGeometry = GetPageGeometry(PageNum)
                Dim fontName As String = mFontName.GetFontNameArray(cPageAttribute.GetCommentFontName(PageNum))
                ' The character width is converted to millimetres, so ComW divided by it gives
                ' characters per printed line. For example, 68.3 mm ÷ 3.7 mm ≈ 18.5, and the
                ' fraction is kept.
                Dim w As Single = MeasureCharWidth(fontName, cPageAttribute.GetCommentFontSize(PageNum)) * cPublicVar.CPixelToMillX
                If w <= 0 Then Return 0
                Return g.ComW / w
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>アルバム欄のコメントの 1 行の文字数を求めておく（GetAlbumCommentFontSize が使う）。</summary>
        Public Sub GetCommentLineStrMaxLength(ByVal PageNum As Integer)
            ' Must be called for the page before GetAlbumCommentFontSize. Until then the cache is
            ' 0, and comment fonts are only scaled and never shrunk.
            m_CommentLineStrMaxLength = CalcCommentLineStrMaxLength(PageNum)
        End Sub

        ''' <summary>コメント情報画面のコメントの 1 行の文字数を求めておく（GetTextCommentWidth が使う）。</summary>
        Public Sub GetCommentInfoCommentLineStrMaxLength(ByVal PageNum As Integer)
            m_CommentInfoLineStrMaxLength = CalcCommentLineStrMaxLength(PageNum)
        End Sub

        ''' <summary>
        ''' アルバム欄のコメント Index の表示用フォントの大きさ：FontSize を表示倍率にしたもの。
        ''' 印刷と同じ文字数が 1 行に入らないときはその文字数が入る大きさまで小さくする。
        ''' </summary>
        Public Function GetAlbumCommentFontSize(ByVal Index As Integer, ByVal FontSize As Single) As Single
            Dim scale As Single = 1
            Try
                scale = cAlbum1.m_AlbumForm.PageScale
            Catch
            End Try
            Dim s As Single = GetFontSize(FontSize, scale)
            Try
                ' With no character count or an unusable box, only the display scaling applies.
                If m_CommentLineStrMaxLength <= 0 Then Return s
                Dim box As RichTextBoxEx = cAlbum1.m_AlbumForm.ExComment(Index)
                If box Is Nothing OrElse box.ClientSize.Width <= 4 Then Return s
                Dim fontName As String = box.Font.Name
                ' need is the pixel width of the printed line's character count at size s, and
                ' room is the client width minus 4 px. If need is 200 and room is 150, s is scaled
                ' by 0.75, with a floor of 1 pt.
                Dim need As Single = MeasureCharWidth(fontName, s) * m_CommentLineStrMaxLength
                Dim room As Single = box.ClientSize.Width - 4
                If need > room AndAlso need > 0 Then
                    s = s * room / need
                    If s < 1 Then s = 1
                End If
            Catch
            End Try
            Return s
        End Function

        ''' <summary>コメント情報画面のコメント欄の幅：印刷と同じ文字数が TextComment のフォントで入る幅。</summary>
        Public Function GetTextCommentWidth(ByVal PageNum As Integer, ByVal TextComment As RichTextBox) As Single
            ' Computed only while the cache is 0. After that the cached count is reused, whatever
            ' PageNum is passed.
            If m_CommentInfoLineStrMaxLength <= 0 Then GetCommentInfoCommentLineStrMaxLength(PageNum)
            Dim f As Font = Nothing
            If TextComment IsNot Nothing Then
                ' SelectionFont is Nothing when the selection mixes fonts, so the box's own font
                ' is used then.
                f = TextComment.SelectionFont
                If f Is Nothing Then f = TextComment.Font
            End If
            If f Is Nothing Then Return 0
            Dim w As Single = MeasureCharWidth(f.Name, f.SizeInPoints) * m_CommentInfoLineStrMaxLength
            ' 8 px is added to the measured line width.
            Return w + 8
        End Function

        ''' <summary>ページ PageNum のコメントのフォントで大きさ SizeInPoints の全角 1 文字の幅（ピクセル）。</summary>
        Public Function GetTextWidth(ByVal PageNum As Integer, ByVal SizeInPoints As Single) As Single
            ' A fixed default font name is used when the page's comment font cannot be looked up.
            Dim fontName As String = "MS UI Gothic"
            Try
                fontName = mFontName.GetFontNameArray(cPageAttribute.GetCommentFontName(PageNum))
            Catch
            End Try
            Return MeasureCharWidth(fontName, SizeInPoints)
        End Function

        ''' <summary>行の高さ（ピクセル）：フォントの「あ」の高さに上下 2 ピクセルを足したもの（GetCharHeight と同じ）。</summary>
        Private Function LineHeightOf(ByVal f As Font) As Integer
            If f Is Nothing Then Return 0
            ' The measured height of one full-width character plus 2 px.
            Return TextRenderer.MeasureText("あ", f).Height + 2
        End Function

        ''' <summary>コメント欄 1 行の高さ（ピクセル）。SetLineSpace が設定する行間と同じ。</summary>
        Public Function GetCommentLineHeight(ByVal rtb As RichTextBox) As Integer
            ' Returns at least 1, so callers can divide by the result.
            If rtb Is Nothing Then Return 1
            ' 選択を動かすと選択の変更の処理が走るので、欄のフォント（SetExCommentAttri が設定する）で測る
            Dim h As Integer = LineHeightOf(rtb.Font)
            If h < 1 Then h = 1
            Return h
        End Function

        ''' <summary>
        ''' 文字欄 myText の行間を、欄のフォントの行の高さ（GetCommentLineHeight）ちょうどにする。
        ''' フォントはすでに表示倍率の大きさなので PageScale は使わない。
        ''' </summary>
        Public Sub SetLineSpace(ByVal myText As RichTextBox, ByVal PageScale As Single, ByVal emType As cPublicVar.TextBoxType)
            If myText Is Nothing Then Exit Sub
            Try
                ' The caller's selection is saved here and restored at the end, because all text
                ' is selected to apply the format.
                Dim st As Integer = myText.SelectionStart
                Dim ln As Integer = myText.SelectionLength
                Dim h As Integer = GetCommentLineHeight(myText)
                Dim pf2 As New PARAFORMAT2
                ' The array must have exactly 32 entries to match the fixed-size marshalled array,
                ' and cbSize tells the control which structure it is receiving.
                ReDim pf2.rgxTabs(31)
                pf2.cbSize = Marshal.SizeOf(GetType(PARAFORMAT2))
                pf2.dwMask = PFM_LINESPACING
                pf2.bLineSpacingRule = MSLN_LINESPACINGEXACTLY
                ' Pixels are converted to twips. If CPixelToTwipY were 15, an 18 px line would
                ' give 270 twips.
                pf2.dyLineSpacing = CInt(h * cPublicVar.CPixelToTwipY)
                Dim hEdit As Integer = myText.Handle.ToInt32
                ' Selecting 0 to -1 covers every paragraph, so all lines get the exact spacing.
                ' Selecting -1 to -1 then removes the selection before the saved one is restored.
                SendMessageLong(hEdit, EM_SETSEL, 0, -1)
                SendMessagePARAFORMAT2(hEdit, EM_SETPARAFORMAT, 0, pf2)
                SendMessageLong(hEdit, EM_SETSEL, -1, -1)
                myText.Select(st, ln)
            Catch
            End Try
        End Sub

        ''' <summary>アルバム欄の文字欄の共通の設定（枠なし、スクロールバーなし、URL の自動リンクなし）。</summary>
        Public Sub SetTextBoxPropertyRich(ByVal myText As RichTextBox)
            If myText Is Nothing Then Exit Sub
            With myText
                ' Each value is checked first and assigned only when it differs.
                If .BorderStyle <> BorderStyle.None Then .BorderStyle = BorderStyle.None
                If .ScrollBars <> RichTextBoxScrollBars.None Then .ScrollBars = RichTextBoxScrollBars.None
                .DetectUrls = False
                .Multiline = True
                .HideSelection = True
            End With
        End Sub
#End Region

#Region "ラベル"
        ''' <summary>アルバム欄の上のアルバムデータ名の表示（名前が無いときは新規）。</summary>
        Public Sub SetLabelAlbumDataText(ByVal LabelAlbumData As Label, ByVal strAlbumName As String)
            If LabelAlbumData Is Nothing Then Exit Sub
            ' Nothing is treated as empty. Trailing separators are trimmed before GetFileName, so
            ' a folder path ending in \Trip\ shows "Trip". If that leaves nothing, the trimmed
            ' text is shown as it is.
            Dim name As String = If(strAlbumName, String.Empty).Trim()
            If name <> String.Empty Then
                Try
                    Dim n As String = IO.Path.GetFileName(name.TrimEnd(IO.Path.DirectorySeparatorChar, "\"c, "/"c))
                    If n <> String.Empty Then name = n
                Catch
                End Try
                LabelAlbumData.Text = "アルバム：" & name
            Else
                LabelAlbumData.Text = "アルバム：（新規）"
            End If
        End Sub

        ''' <summary>アルバムデータ名を背景パネルの右上に、グループ名をその左に並べる。</summary>
        Public Sub SetLabelAlbumData_LabelGroupNamePos(ByVal PageBackPanel As Control, ByVal LabelAlbumData As Label, ByVal LabelGroupName As Label)
            If PageBackPanel Is Nothing Or LabelAlbumData Is Nothing Then Exit Sub
            Dim w As Integer = PageBackPanel.ClientSize.Width
            ' The album label keeps 4 px from the panel's right edge and never goes left of 2 px.
            ' The group label is placed 8 px to its left under the same limit.
            LabelAlbumData.Left = Math.Max(2, w - LabelAlbumData.Width - 4)
            LabelAlbumData.Top = 2
            If LabelGroupName IsNot Nothing Then
                LabelGroupName.Left = Math.Max(2, LabelAlbumData.Left - LabelGroupName.Width - 8)
                LabelGroupName.Top = 2
            End If
        End Sub
#End Region

#Region "ページの組み立て"
        ''' <summary>アルバムを表示しているフォームのウィンドウハンドル。</summary>
        Public Function GetAlbumHandle() As Integer
            Return cAlbum1.GetAlbumHandle().ToInt32
        End Function

        ''' <summary>
        ''' ページパネルの背景の絵。背景はページパネルの白で描くので絵は使わない（前の絵があれば消す）。
        ''' </summary>
        Public Sub GetPagePictBitmap()
            ' The old bitmap handle is deleted and set to 0, so calling this again never deletes
            ' the same handle twice.
            If cPublicVar.hPagePictBitmap <> 0 Then
                cAPIFunctions.DeleteObject(cPublicVar.hPagePictBitmap)
                cPublicVar.hPagePictBitmap = 0
            End If
        End Sub

        ''' <summary>フォームのメソッド Name(i) があれば呼ぶ。</summary>
        Private Function TryInvoke(ByVal frm As Object, ByVal Name As String, ByVal ParamArray args() As Object) As Boolean
            If frm Is Nothing Then Return False
            ' Argument types come from the runtime values, so only a method whose parameters
            ' exactly match those types is found. Returns False when there is none.
            Dim types(args.Length - 1) As Type
            For i As Integer = 0 To args.Length - 1
                types(i) = args(i).GetType()
            Next
            Dim m As Reflection.MethodInfo = frm.GetType().GetMethod(Name, _
                Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic, _
                Nothing, types, Nothing)
            If m Is Nothing Then Return False
            m.Invoke(frm, args)
            Return True
        End Function

        ''' <summary>フォームのフィールド・プロパティ Name の値（無いとき Nothing）。</summary>
        Private Function GetMemberValue(ByVal frm As Object, ByVal Name As String) As Object
            If frm Is Nothing Then Return Nothing
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
            Dim t As Type = frm.GetType()
            ' Fields are looked up before properties, and indexed properties are ignored. Returns
            ' Nothing when neither exists.
            Dim f As Reflection.FieldInfo = t.GetField(Name, flags)
            If f IsNot Nothing Then Return f.GetValue(frm)
            Dim p As Reflection.PropertyInfo = t.GetProperty(Name, flags)
            If p IsNot Nothing AndAlso p.GetIndexParameters().Length = 0 Then Return p.GetValue(frm, Nothing)
            Return Nothing
        End Function

        Private Sub SetMemberValue(ByVal frm As Object, ByVal Name As String, ByVal value As Object)
            If frm Is Nothing Then Exit Sub
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
            Dim t As Type = frm.GetType()
            ' Like GetMemberValue, a field is tried first, and then only a writable, non-indexed
            ' property. A missing member is silently ignored.
            Dim f As Reflection.FieldInfo = t.GetField(Name, flags)
            If f IsNot Nothing Then
                f.SetValue(frm, value)
                Exit Sub
            End If
            Dim p As Reflection.PropertyInfo = t.GetProperty(Name, flags)
            If p IsNot Nothing AndAlso p.CanWrite AndAlso p.GetIndexParameters().Length = 0 Then p.SetValue(frm, value, Nothing)
        End Sub

        ''' <summary>
        ''' コントロール ctrl の各イベントに、フォームのメソッド Prefix_イベント名（例 ExComment_TextChanged）が
        ''' あればつなぐ。
        ''' </summary>
        Private Sub WireEvents(ByVal ctrl As Control, ByVal frm As Object, ByVal Prefix As String)
            If ctrl Is Nothing OrElse frm Is Nothing Then Exit Sub
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
            ' Each of the control's public events is matched to a form method named
            ' Prefix_EventName. GetMethod can throw when there are several overloads, and that
            ' case is skipped.
            For Each ev As Reflection.EventInfo In ctrl.GetType().GetEvents()
                Dim m As Reflection.MethodInfo = Nothing
                Try
                    m = frm.GetType().GetMethod(Prefix & "_" & ev.Name, flags)
                Catch
                    m = Nothing
                End Try
                If m Is Nothing Then Continue For
                ' Because throwOnBindFailure is False, a method with a mismatched signature gives
                ' Nothing and is skipped instead of throwing.
                Dim d As [Delegate] = [Delegate].CreateDelegate(ev.EventHandlerType, frm, m, False)
                If d IsNot Nothing Then ev.AddEventHandler(ctrl, d)
            Next
        End Sub

        Private Sub SetContextMenu(ByVal ctrl As Control, ByVal frm As Object, ByVal MenuName As String)
            Dim m As ContextMenuStrip = TryCast(GetMemberValue(frm, MenuName), ContextMenuStrip)
            If m IsNot Nothing Then ctrl.ContextMenuStrip = m
        End Sub

        ''' <summary>配列 Name の長さを n にする（余りのコントロールは破棄）。</summary>
        Private Function ResizeArray(Of T As Control)(ByVal frm As Object, ByVal Name As String, ByVal n As Integer, ByVal DisposeMethod As String) As T()
            ' Extra controls past n are released through the form's dispose method for that index
            ' when one exists. Otherwise they are disposed and cleared here. For example, going
            ' from 12 to 8 releases indexes 8–11.
            Dim arr() As T = TryCast(GetMemberValue(frm, Name), T())
            Dim old As Integer = If(arr Is Nothing, 0, arr.Length)
            If old > n Then
                For i As Integer = n To old - 1
                    If arr(i) Is Nothing Then Continue For
                    If DisposeMethod = String.Empty OrElse Not TryInvoke(frm, DisposeMethod, i) Then
                        arr(i).Dispose()
                        arr(i) = Nothing
                    End If
                Next
                ' 破棄メソッドが配列を作り直したときのために読み直す
                arr = TryCast(GetMemberValue(frm, Name), T())
            End If
            If arr Is Nothing Then
                ' n = 0 gives an empty array. ReDim Preserve keeps the existing controls up to the
                ' new length, and the array is written back to the form.
                ReDim arr(Math.Max(0, n) - 1)
            ElseIf arr.Length <> n Then
                ReDim Preserve arr(Math.Max(0, n) - 1)
            End If
            SetMemberValue(frm, Name, arr)
            Return arr
        End Function

        ''' <summary>番号 i の写真枠・タイトル・コメント・マメ図を用意する（フォームに作成メソッドがあればそれを使う）。</summary>
        Private Sub EnsureCellControls(ByVal frm As Object, ByVal i As Integer, ByVal parent As Control)
            ' The arrays must already be long enough for index i. LayoutSide sizes them with
            ' ResizeArray when laying out the left side. Each array is read again after a form
            ' create method runs, because that method may replace it.
            Dim pics() As PictureBoxEx = TryCast(GetMemberValue(frm, "ExPic"), PictureBoxEx())
            If pics(i) Is Nothing Then
                If Not TryInvoke(frm, "CreateExPic", i) Then
                    ' A fallback control is hidden, tagged with its index, accepts drops and gets
                    ' the form's context menu and event handlers by name. LayoutSide shows it once
                    ' it is placed.
                    Dim p As New PictureBoxEx
                    p.Tag = i
                    p.Visible = False
                    p.BackColor = Color.White
                    p.AllowDrop = True
                    SetContextMenu(p, frm, "mnuPicture")
                    WireEvents(p, frm, "ExPic")
                    pics(i) = p
                End If
                pics = TryCast(GetMemberValue(frm, "ExPic"), PictureBoxEx())
            End If

            Dim titles() As RichTextBoxEx = TryCast(GetMemberValue(frm, "ExTitle"), RichTextBoxEx())
            If titles(i) Is Nothing Then
                If Not TryInvoke(frm, "CreateTitle", i) Then
                    Dim t As New RichTextBoxEx
                    t.Tag = i
                    t.Visible = False
                    SetTextBoxPropertyRich(t)
                    t.AllowDrop = True
                    SetContextMenu(t, frm, "mnuTextEdit")
                    WireEvents(t, frm, "ExTitle")
                    titles(i) = t
                End If
                titles = TryCast(GetMemberValue(frm, "ExTitle"), RichTextBoxEx())
            End If

            Dim comments() As RichTextBoxEx = TryCast(GetMemberValue(frm, "ExComment"), RichTextBoxEx())
            If comments(i) Is Nothing Then
                If Not TryInvoke(frm, "CreateComment", i) Then
                    Dim c As New RichTextBoxEx
                    c.Tag = i
                    c.Visible = False
                    SetTextBoxPropertyRich(c)
                    c.AllowDrop = True
                    SetContextMenu(c, frm, "mnuTextEdit")
                    WireEvents(c, frm, "ExComment")
                    comments(i) = c
                End If
                comments = TryCast(GetMemberValue(frm, "ExComment"), RichTextBoxEx())
            End If

            Dim mamezus() As PictureBox = TryCast(GetMemberValue(frm, "ExMamezu"), PictureBox())
            If mamezus(i) Is Nothing Then
                If Not TryInvoke(frm, "CreateExMamezu", i) Then
                    Dim m As New PictureBox
                    m.Tag = i
                    m.Visible = False
                    m.BackColor = Color.White
                    m.AllowDrop = True
                    SetContextMenu(m, frm, "mnuMamezu2")
                    WireEvents(m, frm, "ExMamezu")
                    mamezus(i) = m
                End If
                mamezus = TryCast(GetMemberValue(frm, "ExMamezu"), PictureBox())
            End If

            ' どのページパネルに載るかは左右の組み立てで変わる
            For Each c As Control In New Control() {pics(i), titles(i), comments(i), mamezus(i)}
                If c Is Nothing Then Continue For
                If c.Parent IsNot parent Then parent.Controls.Add(c)
            Next
        End Sub

        ''' <summary>表示倍率：全体表示の倍率（ページ幅か高さに合わせる）に拡大段階 ChangeIndex を掛ける。</summary>
        Private Function CalcPageScale(ByVal frm As Object, ByVal back As Control) As Single
            Dim twoPages As Boolean = cPublicVar.LayoutType <> cPublicVar.LayoutPage.SinglePage
            ' In two-page view with left page number 0, page 1 is measured in place of page 0. The
            ' right page's width is added, and the taller page height is used.
            Dim gL As PageGeometry = GetPageGeometry(If(cPublicVar.m_PageNumL = 0 And twoPages, 1, cPublicVar.m_PageNumL), 0)
            Dim pageW As Single = gL.PaperW * cPublicVar.CMillToPixelX
            Dim pageH As Single = gL.PaperH * cPublicVar.CMillToPixelY
            If twoPages Then
                Dim gR As PageGeometry = GetPageGeometry(cPublicVar.m_PageNumL + 1, 1)
                pageW = pageW + gR.PaperW * cPublicVar.CMillToPixelX
                pageH = Math.Max(pageH, gR.PaperH * cPublicVar.CMillToPixelY)
            End If
            ' Defaults of 6 mm and 4 mm apply when the margins are not set. The edge stripes and
            ' the label room are also taken from the available space.
            Dim marginH As Single = If(PageMarginH > 0, PageMarginH, 6 * cPublicVar.CMillToPixelX)
            Dim marginV As Single = If(PageMarginV > 0, PageMarginV, 4 * cPublicVar.CMillToPixelY)
            Dim availW As Single = back.ClientSize.Width - 2 * marginH - 2 * PageStripeWidth
            Dim availH As Single = back.ClientSize.Height - 2 * marginV - LabelRoom()
            If pageW <= 0 Or pageH <= 0 Or availW <= 0 Or availH <= 0 Then Return 1
            Dim scaleW As Single = availW / pageW
            Dim scaleH As Single = availH / pageH
            Dim baseScale As Single
            ' When OptWH is True the page fits the width; otherwise it fits the height. For
            ' example, 600 px available for a 1122 px page gives a scale of about 0.535.
            If cPublicVar.OptWH Then
                baseScale = scaleW
            Else
                baseScale = scaleH
            End If
            Dim zoomStep As Integer = 0
            Try
                ' CInt of Nothing gives 0. Each step adds 25%, so step 2 multiplies the fitted
                ' scale by 1.5.
                zoomStep = CInt(GetMemberValue(frm, "ChangeIndex"))
            Catch
                zoomStep = 0
            End Try
            If zoomStep < 0 Then zoomStep = 0
            Return baseScale * (1 + 0.25F * zoomStep)
        End Function

        ''' <summary>ページ番号ラベルのための上の余白（ピクセル）。</summary>
        Private Function LabelRoom() As Integer
            Return 18
        End Function

        ''' <summary>左ページ（単ページ表示ではそのページ）を組み立てる。</summary>
        Public Sub LayoutChangeL()
            LayoutSide(0)
        End Sub

        ''' <summary>右ページを組み立てる（見開き表示）。</summary>
        Public Sub LayoutChangeR()
            LayoutSide(1)
        End Sub

        Private Sub LayoutSide(ByVal Side As Integer)
            Dim frm As Object = cAlbum1.m_AlbumForm
            If frm Is Nothing Then Exit Sub
            Dim back As Control = TryCast(GetMemberValue(frm, "PageBackPanel"), Control)
            If back Is Nothing Then Exit Sub

            Dim twoPages As Boolean = cPublicVar.LayoutType <> cPublicVar.LayoutPage.SinglePage
            ' Both pages' cells share one set of arrays. The left page uses indexes 0 to kosuL − 1
            ' and the right page follows from kosuL. In single-page view the right count is 0.
            Dim kosuL As Integer = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
            Dim kosuR As Integer = If(twoPages, cPageAttribute.GetKosu(cPublicVar.m_PageNumL + 1), 0)
            Dim pageNum As Integer = If(Side = 0, cPublicVar.m_PageNumL, cPublicVar.m_PageNumL + 1)
            Dim first As Integer = If(Side = 0, 0, kosuL)
            Dim count As Integer = If(Side = 0, kosuL, kosuR)

            ' ページパネル・綴じ側の帯・ヘッダー・フッター
            Dim panels() As PanelEx = TryCast(GetMemberValue(frm, "PagePanel"), PanelEx())
            ' The page panel is required. It is created through the form's create method if
            ' missing, and the layout stops if there is still none. The stripe, header and footer
            ' are optional, and their steps are skipped when they are absent.
            If panels Is Nothing OrElse panels.Length <= Side OrElse panels(Side) Is Nothing Then
                TryInvoke(frm, "CreatePagePanel", Side)
                panels = TryCast(GetMemberValue(frm, "PagePanel"), PanelEx())
            End If
            If panels Is Nothing OrElse panels.Length <= Side OrElse panels(Side) Is Nothing Then Exit Sub
            Dim panel As PanelEx = panels(Side)

            Dim stripes() As PictureBox = TryCast(GetMemberValue(frm, "PageStripe"), PictureBox())
            If stripes Is Nothing OrElse stripes.Length <= Side OrElse stripes(Side) Is Nothing Then
                TryInvoke(frm, "CreatePageStripe", Side)
                stripes = TryCast(GetMemberValue(frm, "PageStripe"), PictureBox())
            End If
            Dim headers() As RichTextBoxEx = TryCast(GetMemberValue(frm, "TextHeader"), RichTextBoxEx())
            If headers Is Nothing OrElse headers.Length <= Side OrElse headers(Side) Is Nothing Then
                TryInvoke(frm, "CreateHeader", Side)
                headers = TryCast(GetMemberValue(frm, "TextHeader"), RichTextBoxEx())
            End If
            Dim footers() As RichTextBoxEx = TryCast(GetMemberValue(frm, "TextFooter"), RichTextBoxEx())
            If footers Is Nothing OrElse footers.Length <= Side OrElse footers(Side) Is Nothing Then
                TryInvoke(frm, "CreateFooter", Side)
                footers = TryCast(GetMemberValue(frm, "TextFooter"), RichTextBoxEx())
            End If

            ' 表示倍率は左ページで決め、右ページも同じ倍率にする
            Dim scale As Single
            ' Only the left side computes and stores PageScale, so the left must be laid out
            ' first. The right side recomputes only when the stored scale is missing or not
            ' positive.
            If Side = 0 Then
                scale = CalcPageScale(frm, back)
                SetMemberValue(frm, "PageScale", scale)
            Else
                scale = CSng(GetMemberValue(frm, "PageScale"))
                If scale <= 0 Then scale = CalcPageScale(frm, back)
            End If

            ' 写真・文字欄の配列を両ページ分の長さにする
            Dim total As Integer = kosuL + kosuR
            ' The arrays are resized to the cell count of both pages during the left pass only,
            ' and OldKosuL and OldKosuR record the counts used.
            If Side = 0 Then
                ResizeArray(Of PictureBoxEx)(frm, "ExPic", total, "DisposeExPic")
                ResizeArray(Of RichTextBoxEx)(frm, "ExTitle", total, "DisposeTitle")
                ResizeArray(Of RichTextBoxEx)(frm, "ExComment", total, "DisposeComment")
                ResizeArray(Of PictureBox)(frm, "ExMamezu", total, "DisposeExMamezu")
                SetMemberValue(frm, "OldKosuL", kosuL)
                SetMemberValue(frm, "OldKosuR", kosuR)
            End If

            Dim g As PageGeometry = GetPageGeometry(pageNum, Side)
            Dim kx As Single = cPublicVar.CMillToPixelX * scale
            Dim ky As Single = cPublicVar.CMillToPixelY * scale
            Dim pageW As Integer = CInt(g.PaperW * kx)
            Dim pageH As Integer = CInt(g.PaperH * ky)

            ' ページパネルの位置：単ページは中央、見開きは左右のページを並べて中央
            Dim marginH As Single = If(PageMarginH > 0, PageMarginH, 6 * cPublicVar.CMillToPixelX)
            Dim marginV As Single = If(PageMarginV > 0, PageMarginV, 4 * cPublicVar.CMillToPixelY)
            Dim top As Integer = CInt(marginV) + LabelRoom()
            Dim left As Integer
            If Not twoPages Then
                ' A single page is centred in the back panel and never placed closer than the side
                ' margin.
                left = CInt(Math.Max(marginH, (back.ClientSize.Width - pageW) / 2))
            Else
                Dim gOther As PageGeometry = GetPageGeometry(If(Side = 0, cPublicVar.m_PageNumL + 1, cPublicVar.m_PageNumL), 1 - Side)
                Dim otherW As Integer = CInt(gOther.PaperW * kx)
                Dim wL As Integer = If(Side = 0, pageW, otherW)
                Dim wR As Integer = If(Side = 0, otherW, pageW)
                ' Two pages are centred as a pair, and the right page starts where the left one
                ' ends. The minimum of margin plus stripe width leaves room for the stripe on the
                ' left edge.
                Dim x0 As Integer = CInt(Math.Max(marginH + PageStripeWidth, (back.ClientSize.Width - wL - wR) / 2))
                left = If(Side = 0, x0, x0 + wL)
            End If
            panel.SetBounds(left, top, pageW, pageH)
            panel.Tag = Side

            If stripes IsNot Nothing AndAlso stripes.Length > Side AndAlso stripes(Side) IsNot Nothing Then
                Dim s As PictureBox = stripes(Side)
                s.Width = PageStripeWidth
                s.Height = pageH
                s.Top = top
                ' The stripe sits on the right edge of a single page or right page, and on the
                ' left edge of a left page in two-page view.
                If Not twoPages OrElse Side = 1 Then
                    s.Left = left + pageW
                Else
                    s.Left = left - PageStripeWidth
                End If
            End If

            ' ヘッダー・フッター
            If headers IsNot Nothing AndAlso headers.Length > Side AndAlso headers(Side) IsNot Nothing Then
                With headers(Side)
                    If .Parent IsNot panel Then panel.Controls.Add(headers(Side))
                    .Tag = Side
                    ' Millimetre rectangles are scaled to pixels relative to the page panel, with
                    ' a minimum of 1 px in each direction.
                    .SetBounds(CInt(g.HeaderRect.X * kx), CInt(g.HeaderRect.Y * ky), Math.Max(1, CInt(g.HeaderRect.Width * kx)), Math.Max(1, CInt(g.HeaderRect.Height * ky)))
                    .Visible = g.FlagHeader
                End With
            End If
            If footers IsNot Nothing AndAlso footers.Length > Side AndAlso footers(Side) IsNot Nothing Then
                With footers(Side)
                    If .Parent IsNot panel Then panel.Controls.Add(footers(Side))
                    .Tag = Side
                    .SetBounds(CInt(g.FooterRect.X * kx), CInt(g.FooterRect.Y * ky), Math.Max(1, CInt(g.FooterRect.Width * kx)), Math.Max(1, CInt(g.FooterRect.Height * ky)))
                    .Visible = g.FlagFooter
                End With
            End If

            ' 写真枠・タイトル・コメント・マメ図
            For k As Integer = 0 To count - 1
                Dim i As Integer = first + k
                ' If GetKosu reports more cells than the Tate × Yoko grid, the extra cells are not
                ' placed.
                If k > g.PicLeft.Length - 1 Then Exit For
                EnsureCellControls(frm, i, panel)
                ' The arrays are read again on every pass, because EnsureCellControls may have
                ' replaced them through the form's create methods.
                Dim pics() As PictureBoxEx = GetMemberValue(frm, "ExPic")
                Dim titles() As RichTextBoxEx = GetMemberValue(frm, "ExTitle")
                Dim comments() As RichTextBoxEx = GetMemberValue(frm, "ExComment")
                Dim mamezus() As PictureBox = GetMemberValue(frm, "ExMamezu")

                Dim px As Integer = CInt(g.PicLeft(k) * kx)
                Dim py As Integer = CInt(g.PicTop(k) * ky)
                Dim pw As Integer = Math.Max(1, CInt(g.PicW * kx))
                Dim ph As Integer = Math.Max(1, CInt(g.PicH * ky))
                With pics(i)
                    .Tag = i
                    .SetBounds(px, py, pw, ph)
                    .Visible = True
                End With

                Dim tx As Integer = CInt(g.TextLeft(k) * kx)
                Dim tw As Integer = Math.Max(1, CInt(g.ComW * kx))
                Dim th As Integer = Math.Max(1, CInt(g.TitleH * ky))
                ' With no text column (title and comment both hidden) the boxes keep their size: Mono's
                ' caret scrolling never ends in a box a pixel wide that holds text.
                With titles(i)
                    .Tag = i
                    ' The title shares the picture's top and spans the text column at the title
                    ' height.
                    If g.ComW > 0 Then .SetBounds(tx, py, tw, th)
                    .Visible = g.FlagTitle AndAlso g.ComW > 0
                End With
                ' The comment starts below the title and the title gap, which are both 0 when the
                ' title is off, and fills the remaining comment height.
                Dim cy As Integer = py + CInt((g.TitleH + g.TitleGap) * ky)
                Dim ch As Integer = Math.Max(1, CInt(g.CommentH * ky))
                With comments(i)
                    .Tag = i
                    If g.ComW > 0 Then .SetBounds(tx, cy, tw, ch)
                    .Visible = g.FlagComment AndAlso g.ComW > 0
                End With
                With mamezus(i)
                    .Tag = i
                    ' When mamezu is shown, its visibility is left as it is, and SetMamezuPos
                    ' below places it against the comment box.
                    If Not g.FlagMamezu Then .Visible = False
                End With
            Next

            ' Placement runs only after all comment boxes have their final bounds, because the
            ' mamezu is positioned from them.
            If g.FlagMamezu AndAlso count > 0 Then
                SetMamezuPos(first, first + count - 1, pageNum, scale, Side, False)
            End If

            ' Records on the form that a layout pass has completed.
            SetMemberValue(frm, "FlagFirstLayoutChanged", True)
        End Sub

        ''' <summary>
        ''' マメ図 StartIndex～EndIndex を、ページ PageNum のマメ図の大きさ（倍率 PageScale）でコメント欄の
        ''' 下端・左右中央に置く。FlagRefresh が True なら描き直す。
        ''' </summary>
        Public Sub SetMamezuPos(ByVal StartIndex As Integer, ByVal EndIndex As Integer, ByVal PageNum As Integer, _
                                ByVal PageScale As Single, ByVal Side As Integer, ByVal FlagRefresh As Boolean)
            Dim frm As Object = cAlbum1.m_AlbumForm
            If frm Is Nothing Then Exit Sub
            Dim sz As SizeF
            ' The 100% size is multiplied by PageScale, and the size passed in must match the
            ' scale the comment boxes were laid out with.
            GetMamezuRealSize(PageNum, sz, cPublicVar.m_FlagPaperSize)
            Dim w As Integer = Math.Max(1, CInt(sz.Width * PageScale))
            Dim h As Integer = Math.Max(1, CInt(sz.Height * PageScale))
            Dim comments() As RichTextBoxEx = TryCast(GetMemberValue(frm, "ExComment"), RichTextBoxEx())
            Dim mamezus() As PictureBox = TryCast(GetMemberValue(frm, "ExMamezu"), PictureBox())
            If comments Is Nothing Or mamezus Is Nothing Then Exit Sub
            ' The index range is clamped to both arrays, so a range past the current cell count
            ' does nothing for the missing indexes.
            For i As Integer = Math.Max(0, StartIndex) To Math.Min(EndIndex, Math.Min(comments.Length, mamezus.Length) - 1)
                If comments(i) Is Nothing Or mamezus(i) Is Nothing Then Continue For
                Dim c As RichTextBoxEx = comments(i)
                ' The mamezu is moved onto the comment box's parent so that both share
                ' coordinates.
                If mamezus(i).Parent IsNot c.Parent AndAlso c.Parent IsNot Nothing Then c.Parent.Controls.Add(mamezus(i))
                Dim mw As Integer = Math.Min(w, c.Width)
                Dim mh As Integer = Math.Min(h, c.Height)
                ' The size is capped to the comment box, and the mamezu is anchored to its bottom
                ' and centred. For a 200 × 150 comment and a 180 × 106 mamezu, it sits 10 px in
                ' from the left and 44 px down.
                mamezus(i).SetBounds(c.Left + (c.Width - mw) \ 2, c.Top + c.Height - mh, mw, mh)
                ' Brought to the front so it draws over the lower part of the comment box.
                mamezus(i).BringToFront()
                If FlagRefresh AndAlso mamezus(i).Visible Then mamezus(i).Refresh()
            Next
        End Sub
#End Region

    End Module
End Namespace

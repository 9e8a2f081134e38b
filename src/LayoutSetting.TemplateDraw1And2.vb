' Draws a scaled preview of a page layout template into a picture box: a grid of photo frames,
' optional title and comment frames per photo, and optional header and footer bands. Each routine
' reads one style record, converts its template sizes to preview millimetres, fits the largest
' photo that suits both the available height and width at the style's aspect ratio, and then
' spreads the leftover space into gaps and centring offsets. TemplateDraw1 works on the SUB_PAGE
' style and PicSheet1/StyleName1 and places the title beside the photo. TemplateDraw2 works on the
' MAIN_PAGE style and PicSheet2/StyleName2 and places the title above the photo. Both record the
' outcome in FlagStyle before drawing, and both draw through GDI on a device context borrowed from
' a GDI+ Graphics.
Option Strict Off
Option Explicit On 
Namespace FreePhotomasterPro.NET
Partial Public Class LayoutSetting
    Inherits System.Windows.Forms.Form


    '//////////////////////////////////////////////////////
    '　ＢＯＸモデルフォーム
    '
    '※概要  :指定座標にプレビュー枠を描画する
    '
    '//////////////////////////////////////////////////////
    Public Sub TemplateDraw1(ByVal Index As Integer)

        Dim hPen As Integer          '作成するペンのハンドル
        Dim hBrush As Integer        '作成するブラシのハンドル
        Dim hOldPen As Integer       '保存しておくための変数
        Dim hOldBrush As Integer     '保存しておくための変数
        Dim g As Graphics
        ' Graphicsオブジェクト；描画エリア
        Dim hDC As Integer           'device context handle
        Dim lRet As Integer

        Dim I As Integer
        Dim J As Integer

        Dim Tate_Num As Integer          '縦の枚数
        Dim Yoko_Num As Integer          '横の枚数

        Dim wMaxNum As Integer

        Dim flagTitle As Boolean
        Dim flagComment As Boolean
        Dim flagHeader As Boolean
        Dim flagFooter As Boolean
        Dim HPView As Integer
        Dim FPView As Integer
        Dim TitlePosV As Single

        Dim HeadH2 As Single   'デジタルサイズ
        Dim FootH2 As Single   'デジタルサイズ

        Dim TryWidth As Single
        Dim TryHeight As Single
        'プレビュー描画ｴﾘｱ
        Dim BoxWidth As Single
        Dim BoxHeight As Single
        Dim PPH2 As Single
        Dim PPV2 As Single
        Dim PMin2 As Single
        Dim PCH2 As Single
        Dim CMin2 As Single
        Dim MarginL2 As Single
        Dim MarginR2 As Single
        Dim MarginU2 As Single
        Dim MarginD2 As Single

        Dim TitleSizeH2 As Single

        Dim FreeArea As Single    '空き領域ｴﾘｱ
        Dim FreeAreaW As Single
        Dim FreeAreaH As Single
        Dim FreeAreaH2 As Single

        Dim CmtW2 As Single       'コメントの幅（LayoutSetting)
        Dim PH2 As Single         '写真の高さ（LayoutSetting)
        Dim PW2 As Single         '写真の幅（LayoutSetting)

        Dim CW2 As Single         'コメントの幅(レイアウト計算）
        Dim PHn As Single         '写真高さ（レイアウト計算）
        Dim PWn As Single         '写真の幅（レイアウト計算）

        ' DummySingle first receives a paper dimension from GetTemplatePaperSize and later holds
        ' the left x of each box being drawn; DummyInt, despite its name a Single, holds the top
        ' y. Both are in preview millimetres.
        Dim DummySingle As Single
        Dim DummyInt As Single
        Dim pPictureBox As System.Windows.Forms.PictureBox 'ｵﾌﾞｼﾞｪｸﾄのﾎﾟｲﾝﾀ

        'プレビュー枠の描画
        pPictureBox = PicSheet1(Index)
        ' The previous preview bitmap is disposed before a new one is made, so repeated redraws do
        ' not keep old images alive. If the style turns out not to fit, the box is left without an
        ' image when PicErrInfomation is called.
        If Not (pPictureBox.Image Is Nothing) Then
            pPictureBox.Image.Dispose()
            pPictureBox.Image = Nothing
        End If
        pPictureBox = Nothing

        'ピクチャーボックスの大きさを得る
        Dim WH As Size = PicSheet1(Index).ClientSize
        ' TryWidth is the factor that turns template sizes into preview millimetres. In portrait
        ' (V_TATE) it divides the preview width by the first dimension returned for the paper;
        ' otherwise it divides by the second dimension, because the sheet is turned.
        Call GetTemplatePaperSize(emFlagPaperSize, DummySingle, TryHeight)
        If emTYFlag = TateYoko_Buff.V_TATE Then
            TryWidth = WH.Width * CPixelToMillX / DummySingle
        Else
            TryWidth = WH.Width * CPixelToMillY / TryHeight
        End If

        'スタイルパラメータ取得
        With tmStyle(PAGE_BUFF.SUB_PAGE, Index, emFlagSelectedPaper)

            Tate_Num = .tmTatenum
            Yoko_Num = .tmYokonum

            flagTitle = .tmFlagTitle
            flagComment = .tmFlagComment
            flagHeader = .tmFlagHeader
            flagFooter = .tmFlagFooter

            wMaxNum = Tate_Num * Yoko_Num

            HPView = .tmHPV
            FPView = .tmFPV
            TitlePosV = .tmTCV
  
            'ヘッダー、フッター有と仮定してステップを計算
            If flagHeader = True Then
                ' The header height includes its HPView spacing, so photos start below both. The
                ' spacing is subtracted again when the header band itself is drawn. The value is
                ' still in template units here and is scaled further down.
                HeadH2 = .tmHeadH + HPView
            Else
                HeadH2 = 0
            End If

            If flagFooter = True Then
                FootH2 = .tmFootH + FPView
            Else
                FootH2 = 0
            End If

            'そのとき作業領域ｻｲｽﾞ
            BoxWidth = WH.Width * CPixelToMillX
            ' The working area is the whole client area of the picture box in millimetres. Every
            ' later coordinate is measured from its top-left corner and converted back to pixels
            ' only when a rectangle is drawn.
            BoxHeight = WH.Height * CPixelToMillY

            'パラメータをｽﾃｯﾌﾟ変換する
            PPH2 = .tmPPH * TryWidth
            ' All gaps and the paper margins are multiplied by the same TryWidth factor, so the
            ' preview keeps the template's proportions in both directions.
            PPV2 = .tmPPV * TryWidth
            MarginL2 = Lmargin(emFlagSelectedPaper) * TryWidth
            MarginR2 = Rmargin(emFlagSelectedPaper) * TryWidth
            MarginU2 = Umargin(emFlagSelectedPaper) * TryWidth
            MarginD2 = Dmargin(emFlagSelectedPaper) * TryWidth

            If flagTitle = True Then
                ' TitleSizeH2 covers the title height plus its TitlePosV offset. The drawn title
                ' box uses only tmTitleH, and the offset stays as empty space under it.
                TitleSizeH2 = (.tmTitleH + TitlePosV) * TryWidth
            Else
                TitleSizeH2 = 0
            End If

            CmtW2 = .tmCommentMaxW * TryWidth

            'ヘッド・フット高さを正しいスケールにする
            HeadH2 = HeadH2 * TryWidth
            FootH2 = FootH2 * TryWidth

            '写真比率
            PH2 = .tmnRatio
            'Ｐ幅が【縛り】を満たしていなければ作成を中止する
            PMin2 = .tmPhotoMin * TryWidth
            ' The side column (PCH2 gap plus comment width) is only reserved when a title or a
            ' comment is shown, because in this layout both sit in that column beside the photo.
            If flagTitle = False And flagComment = False Then
                PCH2 = 0#        'コメント表示高さ
                CMin2 = 0#       'コメント最小幅
            Else
                PCH2 = .tmPCH * TryWidth       'コメント表示高さ
                CMin2 = .tmCommentMinW * TryWidth    'コメント最小幅
            End If

            'まず，２行目の描画ポイントの計算をしてしまう
            '１行あたりの高さ
            '１．縦，横のそれぞれに対する可能なサイズ
            '２．２つを比較して小さい方を採用する
            '３．それにに写真のアスペクト（長辺/短辺の比--固定）を適用する
            PHn = (BoxHeight - (Tate_Num - 1) * PPV2 - MarginU2 - MarginD2 - HeadH2 - FootH2) / Tate_Num    '縦に対して余剰はあるか？
            ' PHn is the height-limited photo height: the height left after gaps, margins, header
            ' and footer, split across Tate_Num rows. PWn is the width that height needs at the
            ' style ratio. Example: BoxHeight 100, Tate_Num 2, PPV2 5, margins 5+5, no header or
            ' footer gives PHn (100-5-10)/2 = 42.5; a ratio of 1.5 gives PWn 63.75.
            PWn = PHn * PH2        '写真の幅（LayoutSetting)

            CW2 = CMin2

            ' FreeAreaW is first used as the width-limited photo width: the width left after
            ' margins, minimum comment columns and standard gaps, split across Yoko_Num columns.
            ' Example: BoxWidth 150, Yoko_Num 2, no side column, PPH2 5, margins 5+5 gives
            ' (150-10-5)/2 = 67.5.
            FreeAreaW = (BoxWidth - MarginL2 - MarginR2 - Yoko_Num * (CW2 + PCH2) - (Yoko_Num - 1) * PPH2) / Yoko_Num    '横に対して余剰はあるか
            ' PH2 is reused here. It held the width/height ratio and now becomes the height that
            ' the width-limited photo would have.
            PH2 = FreeAreaW / PH2   '写真の高さ（LayoutSetting)
            '大きい方なら
            If PWn <= FreeAreaW Then
                ' The smaller of the two candidate sizes wins, so the photo fits both ways. In the
                ' example, PWn 63.75 <= 67.5, so the photo is height-limited at 63.75 x 42.5.
                ' Otherwise the photo takes the full width and its derived height replaces PHn.
                PW2 = PWn
                PH2 = PHn
            Else
                PW2 = FreeAreaW
                PHn = PH2
            End If

            '描画は写真の最小幅がプレビュー境界にかかっていないこと
            'コメントの最小幅がプレビュー境界にかかっていないこと
            '写真が二枚以上なら写真の間隔がN≧3で写真のサイズが表示可能なら実施する
            FlagStyle(0, Index, emFlagSelectedPaper) = True
            ' FlagStyle is set to True first and cleared only when the fitted photo is smaller
            ' than the style minimum in either direction. The sheet then shows the error picture
            ' and the label falls back to the fixed style name, and nothing else is drawn.
            If PW2 < PMin2 Or PH2 < PMin2 Then
                Call PicErrInfomation(PicSheet1(Index))
                FlagStyle(0, Index, emFlagSelectedPaper) = False
                StyleName1(Index).Text = "スタイル1"
                Exit Sub
            End If

            'コメントの幅を算定する
            If CMin2 = 0 Then
                CW2 = 0
            Else
                ' The comment column takes all the horizontal space that the fitted photos and
                ' standard gaps leave over. When the photo is width-limited this is exactly CMin2;
                ' when it is height-limited, the comment grows.
                CW2 = (BoxWidth - MarginL2 - MarginR2 - Yoko_Num * (PW2 + PCH2) - (Yoko_Num - 1) * PPH2) / Yoko_Num
            End If

            '上下左右の間隔を計算する
            If Tate_Num > 1 Then
                ' FreeAreaH2 is the vertical slack spread between rows. For a height-limited photo
                ' it works out to PPV2; for a width-limited one it is larger.
                FreeAreaH2 = (BoxHeight - Tate_Num * PHn - HeadH2 - FootH2 - MarginU2 - MarginD2) / (Tate_Num - 1)
            End If

            If Yoko_Num > 1 Then
                ' FreeArea is the horizontal gap between columns. When CMin2 is nonzero the
                ' comment column has already absorbed the slack, so this equals PPH2; otherwise
                ' the unused width goes into the gaps.
                FreeArea = (BoxWidth - MarginL2 - MarginR2 - Yoko_Num * (PW2 + PCH2 + CW2)) / (Yoko_Num - 1)
            End If

            '写真が１枚なら水平センタリング
            If Yoko_Num = 1 Then
                If flagTitle = False And flagComment = False Then
                    ' With a single column and no side column, the photo alone is centred
                    ' horizontally inside the margins.
                    FreeAreaW = (BoxWidth - MarginL2 - MarginR2 - PW2) / 2
                Else
                    ' With a single column, the comment is capped at its maximum width CmtW2. When
                    ' the computed width exceeds the cap, the photo, gap and capped comment are
                    ' centred as a group. Otherwise the comment fills the row and no offset is
                    ' needed.
                    If CW2 > CmtW2 Then
                        FreeAreaW = (BoxWidth - MarginL2 - MarginR2 - PW2 - CmtW2 - PCH2) / 2
                        CW2 = CmtW2
                    Else
                        FreeAreaW = 0
                    End If
                End If
            Else
                FreeAreaW = 0
            End If

            '写真が１枚なら垂直センタリング
            If Tate_Num = 1 Then
                ' With a single row, the photo is centred vertically between the header and footer
                ' areas.
                FreeAreaH = (BoxHeight - MarginU2 - MarginD2 - HeadH2 - FootH2 - PHn) / 2
            Else
                FreeAreaH = 0
            End If

            '縦間隔
            If Tate_Num = 1 Then
                FreeAreaH2 = 0
            Else
                ' With two rows and a gap wider than twice the standard one, only half the slack
                ' stays between the rows and the rest is split above and below. Example: BoxHeight
                ' 100, PHn 40, margins 10, PPV2 4 gives a gap of 10, which is halved to 5, and
                ' FreeAreaH becomes (100-80-5-10)/2 = 2.5.
                If Tate_Num = 2 And FreeAreaH2 > PPV2 * 2 Then
                    FreeAreaH2 = FreeAreaH2 / 2
                    FreeAreaH = (BoxHeight - Tate_Num * PHn - (Tate_Num - 1) * FreeAreaH2 - MarginU2 - MarginD2 - HeadH2 - FootH2) / 2

                Else
                    FreeAreaH2 = FreeAreaH2
                End If
                ' A negative gap is raised to zero, so rows are never placed overlapping each
                ' other.
                If FreeAreaH2 < 0 Then FreeAreaH2 = 0
            End If
      
            '横間隔
            If Yoko_Num = 1 Then
                FreeArea = 0
            Else
                ' Two columns with no side column get the same treatment as two rows. Continuing
                ' the earlier example, FreeArea (150-10-127.5)/1 = 12.5 exceeds 10, is halved to
                ' 6.25, and FreeAreaW becomes (150-10-127.5-6.25)/2 = 3.125 on each side.
                If Yoko_Num = 2 And CMin2 = 0 And FreeArea > PPH2 * 2 Then
                    FreeArea = FreeArea / 2
                    FreeAreaW = (BoxWidth - MarginL2 - MarginR2 - Yoko_Num * (PW2 + PCH2 + CW2) - (Yoko_Num - 1) * FreeArea) / 2
                Else
                    FreeArea = FreeArea
                End If
                If FreeArea < 0 Then FreeArea = 0
            End If

            '=========================================================
            'グラフィックスオブジェクトを生成する
            pPictureBox = PicSheet1(Index)
            ' The new bitmap matches the client size, so drawing in millimetres converted with
            ' CMillToPixelX/Y lands on the same pixels that the size calculations assumed.
            pPictureBox.Image = New Bitmap(WH.Width, WH.Height)
            g = Graphics.FromImage(pPictureBox.Image)
            pPictureBox = Nothing
            'ハンドルを取得する
            With g
                ' The GDI device context is borrowed from the Graphics. Until ReleaseHdc is
                ' called, the Graphics itself must not be used for drawing.
                hDC = .GetHdc.ToInt32
            End With

            Dim TotalWidth As Single
            ' TotalWidth spans from the left edge of the first cell to the right edge of the last
            ' one, without a trailing gap. Example: 2 x (63.75 + 6.25) - 6.25 = 133.75. The header
            ' and footer bands use this width.
            TotalWidth = Yoko_Num * (PW2 + PCH2 + CW2 + FreeArea) - FreeArea


            'ヘッダー枠の描画
            If flagHeader = True Then
                'ブラシを作成する
                hBrush = CreateSolidBrush(RGB(255, 210, 166))
                ' Each frame follows the same GDI pattern: create a brush and pen, select them
                ' while keeping the previous objects, draw, then put the old objects back. The
                ' header band runs from the top margin to HeadH2 minus the HPView spacing, and it
                ' is offset by the same centring as the photos.
                hOldBrush = SelectObject(hDC, hBrush)
                'ペンを作成する
                hPen = CreatePen(PS_SOLID, 1, RGB(0, 0, 0))
                hOldPen = SelectObject(hDC, hPen)
                'ヘッダー枠
                Call RectangleEx(hDC, CInt(((MarginL2 + FreeAreaW) * CMillToPixelX)), _
                                 CInt((MarginU2 * CMillToPixelY)), _
                                 CInt(((MarginL2 + FreeAreaW + TotalWidth) * CMillToPixelX)), _
                                 CInt(((MarginU2 + HeadH2 - HPView * TryWidth) * CMillToPixelY)))


                'ペンとブラシを元に戻す
                lRet = SelectObject(hDC, hOldPen)
                ' The previous pen and brush are selected back before the new ones are deleted,
                ' because a GDI object cannot be deleted while it is still selected into the
                ' device context.
                lRet = DeleteObject(hPen)
                lRet = SelectObject(hDC, hOldBrush)
                lRet = DeleteObject(hBrush)
            End If

            'アレイ制御
            Dim CellWidth As Single
            ' Each cell is one photo with its side gap, comment column and following gap. Rows
            ' step by the photo height plus the vertical gap.
            CellWidth = PW2 + PCH2 + CW2 + FreeArea
            Dim CellHeight As Single
            CellHeight = FreeAreaH2 + PHn

            Dim ResH As Single
            Dim ResV As Single

            ' With emFlagCommentAlign False, the photo starts at the left edge and the
            ' title/comment column follows after the PCH2 gap. When it is True, the order is
            ' reversed and the photo starts after the comment width and the gap.
            If emFlagCommentAlign = False Then
                ResH = MarginL2 + FreeAreaW
                ResV = ResH + PW2 + PCH2
            Else
                ResV = MarginL2 + FreeAreaW
                ResH = ResV + CW2 + PCH2
            End If

            ' Cells are visited column by column, top to bottom within each column. Indices start
            ' at 1, so the first cell sits at offset zero.
            For I = 1 To Yoko_Num
                For J = 1 To Tate_Num
                    '左上
                    DummySingle = (I - 1) * CellWidth + ResH
                    ' The row top lies below the top margin, the header with its spacing, and any
                    ' vertical centring offset.
                    DummyInt = (J - 1) * CellHeight + MarginU2 + HeadH2 + FreeAreaH
                    'ブラシを作成する
                    hBrush = CreateSolidBrush(RGB(185, 185, 255))
                    hOldBrush = SelectObject(hDC, hBrush)
                    'ペンを作成する
                    hPen = CreatePen(PS_SOLID, 1, RGB(0, 0, 0))
                    hOldPen = SelectObject(hDC, hPen)
                    ' The photo frame is PW2 by PHn. Pixel corners are rounded with CInt from the
                    ' millimetre coordinates.
                    Call RectangleEx(hDC, CInt(DummySingle * CMillToPixelX), CInt(DummyInt * CMillToPixelY), _
                            CInt((DummySingle + PW2) * CMillToPixelX), CInt((DummyInt + PHn) * CMillToPixelY))

                    'ペンとブラシを元に戻す
                    lRet = SelectObject(hDC, hOldPen)
                    lRet = DeleteObject(hPen)
                    lRet = SelectObject(hDC, hOldBrush)
                    lRet = DeleteObject(hBrush)

                    If flagTitle = True Then
                        ' The title box sits in the side column at the top of the photo row, CW2
                        ' wide and tmTitleH tall.
                        DummySingle = (I - 1) * CellWidth + ResV
                        DummyInt = DummyInt
                        'ブラシを作成する
                        hBrush = CreateSolidBrush(RGB(22, 142, 9))
                        hOldBrush = SelectObject(hDC, hBrush)
                        'ペンを作成する
                        hPen = CreatePen(PS_SOLID, 1, RGB(0, 0, 0))
                        hOldPen = SelectObject(hDC, hPen)
          
                        Call RectangleEx(hDC, CInt(DummySingle * CMillToPixelX), CInt(DummyInt * CMillToPixelY), _
                                  CInt((DummySingle + CW2) * CMillToPixelX), CInt((DummyInt + TitleSizeH2 - TitlePosV * TryWidth) * CMillToPixelY))

                        'ペンとブラシを元に戻す
                        lRet = SelectObject(hDC, hOldPen)
                        lRet = DeleteObject(hPen)
                        lRet = SelectObject(hDC, hOldBrush)
                        lRet = DeleteObject(hBrush)
                    End If
                    If flagComment = True Then
                        '右上
                        DummySingle = (I - 1) * CellWidth + ResV
                        ' The comment box starts below the full title band (height plus offset)
                        ' and ends level with the bottom of the photo. When there is no title,
                        ' TitleSizeH2 is 0 and the box spans the whole photo height.
                        DummyInt = DummyInt + TitleSizeH2
                        'ブラシを作成する
                        hBrush = CreateSolidBrush(RGB(255, 255, 255))
                        hOldBrush = SelectObject(hDC, hBrush)
                        'ペンを作成する
                        hPen = CreatePen(PS_SOLID, 1, RGB(0, 0, 0))
                        hOldPen = SelectObject(hDC, hPen)
  
                        Call RectangleEx(hDC, CInt(DummySingle * CMillToPixelX), CInt(DummyInt * CMillToPixelY), _
                                  CInt((DummySingle + CW2) * CMillToPixelX), CInt((DummyInt + PHn - TitleSizeH2) * CMillToPixelY))

                        'ペンとブラシを元に戻す
                        lRet = SelectObject(hDC, hOldPen)
                        lRet = DeleteObject(hPen)
                        lRet = SelectObject(hDC, hOldBrush)
                        lRet = DeleteObject(hBrush)
                    End If
                Next
            Next

            'フットの描画
            If flagFooter = True Then
                'ブラシを作成する
                hBrush = CreateSolidBrush(RGB(196, 255, 255))
                ' The footer band starts FPView below the top of the reserved footer area and ends
                ' at the bottom margin, so the spacing appears between the last row and the band.
                hOldBrush = SelectObject(hDC, hBrush)
                'ペンを作成する
                hPen = CreatePen(PS_SOLID, 1, RGB(0, 0, 0))
                hOldPen = SelectObject(hDC, hPen)
                'フッダー枠
                Call RectangleEx(hDC, CInt(((MarginL2 + FreeAreaW) * CMillToPixelX)), _
                                 CInt(((BoxHeight - MarginD2 - FootH2 + FPView * TryWidth) * CMillToPixelY)), _
                                 CInt(((MarginL2 + FreeAreaW + TotalWidth) * CMillToPixelX)), _
                                 CInt(((BoxHeight - MarginD2 - FootH2 + FPView * TryWidth + FootH2 - FPView * TryWidth) * CMillToPixelY)))

                'ペンとブラシを元に戻す
                lRet = SelectObject(hDC, hOldPen)
                lRet = DeleteObject(hPen)
                lRet = SelectObject(hDC, hOldBrush)
                lRet = DeleteObject(hBrush)
            End If

            'ハンドルを解放する
            g.ReleaseHdc()
            'ｵﾌﾞｼﾞｪｸﾄを開放する
            g.Dispose()
            ' The device context has been handed back with ReleaseHdc before g is disposed. The
            ' bitmap stays owned by the picture box, and Refresh makes the box show it.
            g = Nothing
            'プレビュー枠再表示
            PicSheet1(Index).Refresh()

        End With

        ' Only a successful draw sets the label to the style's layout name. The failure path sets
        ' the fixed fallback text instead.
        StyleName1(Index).Text = tmLayoutName(PAGE_BUFF.SUB_PAGE, Index, emFlagSelectedPaper)

    End Sub


    '//////////////////////////////////////////////////////
    '　ＢＯＸモデルフォーム
    '
    '※概要  :指定座標にプレビュー枠を描画する
    '
    '//////////////////////////////////////////////////////
    Public Sub TemplateDraw2(ByVal Index As Integer)

        Dim hPen As Integer          '作成するペンのハンドル
        Dim hBrush As Integer        '作成するブラシのハンドル
        Dim hOldPen As Integer       '保存しておくための変数
        Dim hOldBrush As Integer     '保存しておくための変数
        Dim g As Graphics
        ' Graphicsオブジェクト；描画エリア
        Dim hDC As Integer           'device context handle
        Dim lRet As Integer

        Dim I As Integer
        Dim J As Integer

        Dim Tate_Num As Integer          '縦の枚数
        Dim Yoko_Num As Integer          '横の枚数

        Dim wMaxNum As Integer

        Dim flagTitle As Boolean
        Dim flagComment As Boolean
        Dim flagHeader As Boolean
        Dim flagFooter As Boolean
        Dim HPView As Integer
        Dim FPView As Integer

        Dim HeadH2 As Single   'デジタルサイズ
        Dim FootH2 As Single   'デジタルサイズ

        Dim TryWidth As Single
        Dim TryHeight As Single
        'プレビュー描画ｴﾘｱ
        Dim BoxWidth As Single
        Dim BoxHeight As Single
        Dim PPH2 As Single
        Dim PPV2 As Single
        Dim PMin2 As Single
        Dim PCH2 As Single
        Dim CMin2 As Single
        Dim MarginL2 As Single
        Dim MarginR2 As Single
        Dim MarginU2 As Single
        Dim MarginD2 As Single

        Dim FreeArea As Single    '空き領域ｴﾘｱ
        Dim FreeAreaW As Single
        Dim FreeAreaH As Single
        Dim FreeAreaH2 As Single

        Dim CmtW2 As Single       'コメントの幅（LayoutSetting)
        Dim PH2 As Single         '写真の高さ（LayoutSetting)
        Dim PW2 As Single         '写真の幅（LayoutSetting)

        Dim CW2 As Single         'コメントの幅(レイアウト計算）
        Dim PHn As Single         '写真高さ（レイアウト計算）
        Dim PWn As Single         '写真の幅（レイアウト計算）

        Dim DummySingle As Single
        Dim DummyInt As Single
        Dim pPictureBox As System.Windows.Forms.PictureBox 'ｵﾌﾞｼﾞｪｸﾄのﾎﾟｲﾝﾀ
        Dim TitleSizeH2 As Single
        Dim TitlePosV As Single

        'プレビュー枠の描画
        pPictureBox = PicSheet2(Index)
        If Not (pPictureBox.Image Is Nothing) Then
            pPictureBox.Image.Dispose()
            pPictureBox.Image = Nothing
        End If
        pPictureBox = Nothing

        'ピクチャーボックスの大きさを得る
        Dim WH As Size = PicSheet2(Index).ClientSize
        Call GetTemplatePaperSize(emFlagPaperSize, DummySingle, TryHeight)
        If emTYFlag = TateYoko_Buff.V_TATE Then
            ' The scale factor is derived exactly as in TemplateDraw1, so both previews use the
            ' same millimetre scale for the same paper.
            TryWidth = WH.Width * CPixelToMillX / DummySingle
        Else
            TryWidth = WH.Width * CPixelToMillY / TryHeight
        End If

        'スタイルパラメータ取得
        With tmStyle(PAGE_BUFF.MAIN_PAGE, Index, emFlagSelectedPaper)

            Tate_Num = .tmTatenum
            Yoko_Num = .tmYokonum

            flagTitle = .tmFlagTitle
            flagComment = .tmFlagComment
            flagHeader = .tmFlagHeader
            flagFooter = .tmFlagFooter

            wMaxNum = Tate_Num * Yoko_Num

            HPView = .tmHPV
            FPView = .tmFPV
            ' This layout takes its title offset from tmPTV. TitleSizeH2 below covers the title
            ' height plus this offset, as one band above each photo.
            TitlePosV = .tmPTV

            'ヘッダー、フッター有と仮定してステップを計算
            If flagHeader = True Then
                HeadH2 = .tmHeadH + HPView
            Else
                HeadH2 = 0
            End If

            If flagFooter = True Then
                FootH2 = .tmFootH + FPView
            Else
                FootH2 = 0
            End If

            'そのとき作業領域ｻｲｽﾞ
            BoxWidth = WH.Width * CPixelToMillX
            BoxHeight = WH.Height * CPixelToMillY

            'パラメータをｽﾃｯﾌﾟ変換する
            PPH2 = .tmPPH * TryWidth
            PPV2 = .tmPPV * TryWidth
            MarginL2 = Lmargin(emFlagSelectedPaper) * TryWidth
            MarginR2 = Rmargin(emFlagSelectedPaper) * TryWidth
            MarginU2 = Umargin(emFlagSelectedPaper) * TryWidth
            MarginD2 = Dmargin(emFlagSelectedPaper) * TryWidth
            If flagTitle = True Then
                TitleSizeH2 = (.tmTitleH + TitlePosV) * TryWidth
            Else
                TitleSizeH2 = 0
            End If

            'パラメータをｽﾃｯﾌﾟ変換する
            CmtW2 = .tmCommentMaxW * TryWidth

            'ヘッド・フット高さを正しいスケールにする
            HeadH2 = HeadH2 * TryWidth
            FootH2 = FootH2 * TryWidth

            '写真比率
            PH2 = .tmnRatio
            'Ｐ幅が【縛り】を満たしていなければ作成を中止する
            PMin2 = .tmPhotoMin * TryWidth
            ' Here only the comment needs the side column. The title is drawn above the photo at
            ' the photo's width, so a title alone reserves no extra width.
            If flagComment = False Then
                PCH2 = 0        'コメント表示高さ
                CMin2 = 0             'コメント最小幅
            Else
                PCH2 = .tmPCH * TryWidth       'コメント表示高さ
                CMin2 = .tmCommentMinW * TryWidth    'コメント最小幅
            End If

            'まず，２行目の描画ポイントの計算をしてしまう
            '１行あたりの高さ
            '１．縦，横のそれぞれに対する可能なサイズ
            '２．２つを比較して小さい方を採用する
            '３．それにに写真のアスペクト（長辺/短辺の比--固定）を適用する
            PHn = (BoxHeight - (Tate_Num - 1) * PPV2 - Tate_Num * TitleSizeH2 - MarginU2 - MarginD2 - HeadH2 - FootH2) / Tate_Num    '縦に対して余剰はあるか？
            ' Each row must also hold a title band, so Tate_Num title heights come off the
            ' available height before it is split into rows. The width-versus-height choice that
            ' follows is the same as in TemplateDraw1.
            PWn = PHn * PH2        '写真の幅（LayoutSetting)

            CW2 = CMin2

            FreeAreaW = (BoxWidth - MarginL2 - MarginR2 - Yoko_Num * (CW2 + PCH2) - (Yoko_Num - 1) * PPH2) / Yoko_Num    '横に対して余剰はあるか
            PH2 = FreeAreaW / PH2   '写真の高さ（LayoutSetting)
            '大きい方なら
            If PWn <= FreeAreaW Then
                PW2 = PWn
                PH2 = PHn
            Else
                PW2 = FreeAreaW
                PHn = PH2
            End If

            '描画は写真の最小幅がプレビュー境界にかかっていないこと
            'コメントの最小幅がプレビュー境界にかかっていないこと
            '写真が二枚以上なら写真の間隔がN≧3で写真のサイズが表示可能なら実施する
            FlagStyle(1, Index, emFlagSelectedPaper) = True
            ' The same minimum-size rule as TemplateDraw1 applies, recorded in FlagStyle slot 1
            ' with the fixed fallback name for this sheet.
            If PW2 < PMin2 Or PH2 < PMin2 Then
                Call PicErrInfomation(PicSheet2(Index))
                FlagStyle(1, Index, emFlagSelectedPaper) = False
                StyleName2(Index).Text = "スタイル2"
                Exit Sub
            End If

            'コメントの幅を算定する
            If CMin2 = 0 Then
                CW2 = 0
            Else
                CW2 = (BoxWidth - MarginL2 - MarginR2 - Yoko_Num * (PW2 + PCH2) - (Yoko_Num - 1) * PPH2) / Yoko_Num
            End If

            '上下左右の間隔を計算する
            If Tate_Num > 1 Then
                ' The vertical slack now subtracts a title band for every row, so gaps are
                ' measured between the bottom of one photo and the next row's title.
                FreeAreaH2 = (BoxHeight - Tate_Num * (PHn + TitleSizeH2) - HeadH2 - FootH2 - MarginU2 - MarginD2) / (Tate_Num - 1)
            End If

            If Yoko_Num > 1 Then
                FreeArea = (BoxWidth - MarginL2 - MarginR2 - Yoko_Num * (PW2 + PCH2 + CW2)) / (Yoko_Num - 1)
            End If

            '写真が１枚なら水平センタリング
            If Yoko_Num = 1 Then
                If flagComment = False Then
                    FreeAreaW = (BoxWidth - MarginL2 - MarginR2 - PW2) / 2
                Else
                    If CW2 > CmtW2 Then
                        FreeAreaW = (BoxWidth - MarginL2 - MarginR2 - PW2 - CmtW2 - PCH2) / 2
                        CW2 = CmtW2
                    Else
                        FreeAreaW = 0
                    End If
                End If
            Else
                FreeAreaW = 0
            End If

            '写真が１枚なら垂直センタリング
            If Tate_Num = 1 Then
                ' Single-row vertical centring treats the title band and the photo as one block.
                FreeAreaH = (BoxHeight - TitleSizeH2 - MarginU2 - MarginD2 - HeadH2 - FootH2 - PHn) / 2
            Else
                FreeAreaH = 0
            End If

            '縦間隔
            If Tate_Num = 1 Then
                FreeAreaH2 = 0
            Else
                If Tate_Num = 2 And FreeAreaH2 > PPV2 * 2 Then
                    FreeAreaH2 = FreeAreaH2 / 2
                    ' The two-row split mirrors TemplateDraw1, but with the title bands included
                    ' in the block height that is centred.
                    FreeAreaH = (BoxHeight - Tate_Num * (PHn + TitleSizeH2) - FreeAreaH2 * (Tate_Num - 1) - HeadH2 - FootH2 - MarginU2 - MarginD2) / 2

                Else
                    FreeAreaH2 = FreeAreaH2
                End If
                If FreeAreaH2 < 0 Then FreeAreaH2 = 0
            End If

            '横間隔
            If Yoko_Num = 1 Then
                FreeArea = 0
            Else
                If Yoko_Num = 2 And CMin2 = 0 And FreeArea > PPH2 * 2 Then
                    FreeArea = FreeArea / 2
                    ' The two-column split mirrors TemplateDraw1 and applies only when no comment
                    ' column is reserved.
                    FreeAreaW = (BoxWidth - MarginL2 - MarginR2 - Yoko_Num * (PW2 + PCH2 + CW2) - FreeArea * (Yoko_Num - 1)) / 2
                Else
                    FreeArea = FreeArea
                End If
                If FreeArea < 0 Then FreeArea = 0
            End If

            '=========================================================
            'グラフィックスオブジェクトを生成する
            pPictureBox = PicSheet2(Index)
            pPictureBox.Image = New Bitmap(WH.Width, WH.Height)
            g = Graphics.FromImage(pPictureBox.Image)
            pPictureBox = Nothing
            'ハンドルを取得する
            With g
                hDC = .GetHdc.ToInt32
            End With

            Dim TotalWidth As Single
            TotalWidth = Yoko_Num * (PW2 + PCH2 + CW2 + FreeArea) - FreeArea


            'ヘッダー枠の描画
            If flagHeader = True Then
                'ブラシを作成する
                hBrush = CreateSolidBrush(RGB(255, 210, 166))
                hOldBrush = SelectObject(hDC, hBrush)
                'ペンを作成する
                hPen = CreatePen(PS_SOLID, 1, RGB(0, 0, 0))
                hOldPen = SelectObject(hDC, hPen)
                'ヘッダー枠
                Call RectangleEx(hDC, CInt(((MarginL2 + FreeAreaW) * CMillToPixelX)), _
                                 CInt((MarginU2 * CMillToPixelY)), _
                                 CInt(((MarginL2 + FreeAreaW + TotalWidth) * CMillToPixelX)), _
                                 CInt(((MarginU2 + HeadH2 - HPView * TryWidth) * CMillToPixelY)))

                'ペンとブラシを元に戻す
                lRet = SelectObject(hDC, hOldPen)
                lRet = DeleteObject(hPen)
                lRet = SelectObject(hDC, hOldBrush)
                lRet = DeleteObject(hBrush)
            End If

            'アレイ制御
            Dim CellWidth As Single
            CellWidth = PW2 + PCH2 + CW2 + FreeArea
            Dim CellHeight As Single
            ' The cell height includes the title band, so each row's title starts one full cell
            ' below the previous one.
            CellHeight = FreeAreaH2 + PHn + TitleSizeH2

            Dim ResH As Single
            Dim ResV As Single
            If emFlagCommentAlign = False Then
                ResH = MarginL2 + FreeAreaW
                ResV = ResH + PW2 + PCH2
            Else
                ResV = MarginL2 + FreeAreaW
                ResH = ResV + CW2 + PCH2
            End If

            For I = 1 To Yoko_Num
                For J = 1 To Tate_Num
                    '左上
                    DummySingle = (I - 1) * CellWidth + ResH
                    ' This is the top of the cell, where the title band begins. The photo is moved
                    ' down by TitleSizeH2 a few lines later.
                    DummyInt = (J - 1) * CellHeight + MarginU2 + HeadH2 + FreeAreaH

                    'タイトル
                    If flagTitle = True Then
                        'ブラシを作成する
                        hBrush = CreateSolidBrush(RGB(22, 142, 9))
                        hOldBrush = SelectObject(hDC, hBrush)
                        'ペンを作成する
                        hPen = CreatePen(PS_SOLID, 1, RGB(0, 0, 0))
                        hOldPen = SelectObject(hDC, hPen)
                        ' The title box is as wide as the photo and tmTitleH tall. The TitlePosV
                        ' offset stays as a gap between the title and the photo below it.
                        Call RectangleEx(hDC, CInt(DummySingle * CMillToPixelX), CInt((DummyInt) * CMillToPixelY), _
                              CInt((DummySingle + PW2) * CMillToPixelX), CInt((DummyInt + TitleSizeH2 - TitlePosV * TryWidth) * CMillToPixelY))

                        'ペンとブラシを元に戻す
                        lRet = SelectObject(hDC, hOldPen)
                        lRet = DeleteObject(hPen)
                        lRet = SelectObject(hDC, hOldBrush)
                        lRet = DeleteObject(hBrush)
                    End If

                    '左上
                    DummySingle = (I - 1) * CellWidth + ResH
                    ' The photo frame starts below the title band. When there is no title,
                    ' TitleSizeH2 is 0 and the photo starts at the cell top.
                    DummyInt = DummyInt + TitleSizeH2
                    'ブラシを作成する
                    hBrush = CreateSolidBrush(RGB(185, 185, 255))
                    hOldBrush = SelectObject(hDC, hBrush)
                    'ペンを作成する
                    hPen = CreatePen(PS_SOLID, 1, RGB(0, 0, 0))
                    hOldPen = SelectObject(hDC, hPen)
                    Call RectangleEx(hDC, CInt(DummySingle * CMillToPixelX), CInt(DummyInt * CMillToPixelY), _
                            CInt((DummySingle + PW2) * CMillToPixelX), CInt((DummyInt + PHn) * CMillToPixelY))

                    'ペンとブラシを元に戻す
                    lRet = SelectObject(hDC, hOldPen)
                    lRet = DeleteObject(hPen)
                    lRet = SelectObject(hDC, hOldBrush)
                    lRet = DeleteObject(hBrush)

                    If flagComment = True Then
                        '右上
                        DummySingle = (I - 1) * CellWidth + ResV
                        DummyInt = DummyInt
                        'ブラシを作成する
                        hBrush = CreateSolidBrush(RGB(255, 255, 255))
                        hOldBrush = SelectObject(hDC, hBrush)
                        'ペンを作成する
                        hPen = CreatePen(PS_SOLID, 1, RGB(0, 0, 0))
                        hOldPen = SelectObject(hDC, hPen)
                        ' The comment box sits beside the photo, aligned with its top and bottom,
                        ' CW2 wide.
                        Call RectangleEx(hDC, CInt(DummySingle * CMillToPixelX), CInt(DummyInt * CMillToPixelY), _
                                  CInt((DummySingle + CW2) * CMillToPixelX), CInt((DummyInt + PHn) * CMillToPixelY))

                        'ペンとブラシを元に戻す
                        lRet = SelectObject(hDC, hOldPen)
                        lRet = DeleteObject(hPen)
                        lRet = SelectObject(hDC, hOldBrush)
                        lRet = DeleteObject(hBrush)
                    End If
                Next
            Next

            'フットの描画
            If flagFooter = True Then
                'ブラシを作成する
                hBrush = CreateSolidBrush(RGB(196, 255, 255))
                hOldBrush = SelectObject(hDC, hBrush)
                'ペンを作成する
                hPen = CreatePen(PS_SOLID, 1, RGB(0, 0, 0))
                hOldPen = SelectObject(hDC, hPen)
                'フッダー枠
                Call RectangleEx(hDC, CInt(((MarginL2 + FreeAreaW) * CMillToPixelX)), _
                                 CInt(((BoxHeight - MarginD2 - FootH2 + FPView * TryWidth) * CMillToPixelY)), _
                                 CInt(((MarginL2 + FreeAreaW + TotalWidth) * CMillToPixelX)), _
                                 CInt(((BoxHeight - MarginD2 - FootH2 + FPView * TryWidth + FootH2 - FPView * TryWidth) * CMillToPixelY)))

                'ペンとブラシを元に戻す
                lRet = SelectObject(hDC, hOldPen)
                lRet = DeleteObject(hPen)
                lRet = SelectObject(hDC, hOldBrush)
                lRet = DeleteObject(hBrush)
            End If

            'ハンドルを解放する
            g.ReleaseHdc()
            'ｵﾌﾞｼﾞｪｸﾄを開放する
            g.Dispose()
            g = Nothing
            'プレビュー枠再表示
            PicSheet2(Index).Refresh()

        End With

        ' On success, the label shows the MAIN_PAGE layout name for this index and paper.
        StyleName2(Index).Text = tmLayoutName(PAGE_BUFF.MAIN_PAGE, Index, emFlagSelectedPaper)

    End Sub

End Class
End Namespace

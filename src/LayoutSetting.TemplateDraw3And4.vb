' Draws scaled preview sketches of two photo-album page layouts and computes photo frame sizes for
' the layout that is currently selected. TemplateDraw3 and TemplateDraw4 each read one tmStyle
' entry and scale its paper-millimetre settings to the preview box. They then pick the largest
' photo frame that fits both the page height and the page width, and turn the leftover space into
' gaps and centring offsets. Finally they paint header, title, photo, comment and footer
' rectangles through GDI calls on the device context of a fresh bitmap. PictureSizeSetting repeats
' the same sizing on the real paper dimensions without drawing, and the wheel handler scrolls
' VScroll1 in steps of 25.
Option Strict On
Option Explicit On

Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Public Class LayoutSetting
    Inherits System.Windows.Forms.Form

    '■レイアウト枠組みの描画（スタイル3）
    Public Sub TemplateDraw3(ByVal Index As Integer)

        'ページサイズ
        Dim tempPPH As Single   'paper pich H
        Dim tempPPV As Single   'paper pich V
        Dim idcPicFlame As Single   '写真枠の横サイズ
        Dim idcPicFlameV As Single   '写真枠の縦サイズ
        Dim idcPicFlameV025 As Single   '縦の内写真枠サイズ(4分割時に使用)
        Dim idcPicFlameV050 As Single   '縦の内写真枠サイズ(2切時に使用)
        ' Every setting read in paper millimetres is multiplied by this factor, which turns it
        ' into the preview's millimetres so the sketch keeps the paper's proportions inside the
        ' picture box.
        Dim tempSelectPercent As Single '現在のズーム率（係数）

        Dim iTateNum As Integer     '枠の段数
        Dim iYokoNum As Integer     '枠の列数
        Dim iPicNum As Integer      '枠の数
        Dim temptmHPV As Integer    'ヘッダー上マージン
        Dim temptmFPV As Integer    'フッター下マージン
        ' Holds tmPTV, the gap between a photo title and its frame. It is added into the title
        ' allowance and later subtracted again, so only the title band itself gets painted.
        Dim temptmHeaderPV As Single

        Dim tmpFlagTitle As Boolean
        Dim tmpFlagComment As Boolean
        Dim tmpFlagHeader As Boolean
        Dim tmpFlagFooter As Boolean
        ' Header and footer heights start in paper units including their outer gaps (tmHPV,
        ' tmFPV), and are scaled by tempSelectPercent once the zoom factor is known.
        Dim temptmHeaderH As Single
        Dim temptmFooterH As Single

        ' Vertical allowance each panel reserves for its title, including the gap that follows it.
        ' It is zero when titles are off, so no space is reserved.
        Dim temptmTitleV As Single

        'ページサイズ(mm)
        Dim idcPageWidth_mm As Single
        Dim idcPageHeight_mm As Single

        'ブラシとペンのハンドル
        Dim hBrush As Integer
        Dim hOldBrush As Integer
        Dim hPen As Integer
        Dim hOldPen As Integer

        '余白（mm）
        Dim LMargin_mm As Single
        Dim RMargin_mm As Single
        Dim UMargin_mm As Single
        Dim DMargin_mm As Single

        Dim tempCommentH As Single
        Dim tempCommentMaxW As Single
        Dim tempCommentMinW As Single

        Dim tempPCV As Single     'Picture Comment Vertical Margin
        Dim tempTitleH As Single    '写真の正面中央に配置されたタイトル
        Dim tempSpaceTateInPic As Single    'タイトル下のスペース（写真タテに対して)

        Dim tmpPicWidth As Single     '幅一杯で決まる幅
        Dim tmpPicHeight As Single
        Dim tmpPicMinimam As Single   '写真幅の下限
        Dim tmpRate As Single        '辺の比率
        ' Two candidate frames are compared: the pair limited by the page height (rectFlameWidth,
        ' rectFlameHiegth) and the pair limited by the page width (tmpPicWidth, PercentWidth).
        Dim rectFlameWidth As Single    '高さ一杯で決まる幅
        Dim rectFlameHiegth As Single    '高さ一杯で決まる高さ
        Dim PercentHeight As Single
        Dim PercentWidth As Single           '幅一杯で決まる高さ

        Dim InfoSpaceV As Single    '枠間の縦スペース
        Dim InfoSpaceV025 As Single    '枠間の縦スペース
        Dim InfoSpaceV050 As Single    '枠間の縦スペース

        Dim InfoSpaceH As Single    '枠間の横スペース

        ' Final row and column gaps, after the two-row or two-column equal-spacing rule and after
        ' clamping at zero.
        Dim FixSpaceV As Single    '確定した枠間の縦スペース
        Dim FixSpaceH As Single    '確定した枠間の横スペース

        Dim PanelX As Single   'パネルの内部の横座標計算値
        Dim PanelY As Single   'パネルの内部の縦座標計算値
        Dim InfoH As Single     '枠の横移動量
        Dim InfoV As Single     '枠の縦移動量
        Dim InfoW As Single     '描画区画の全幅

        ' Offsets added to the margins to centre the grid. They stay zero when the gaps already
        ' stretch the grid across that axis.
        Dim Info1X As Single    '描画区画のセンタリングのための左位置
        Dim Info1Y As Single

        Dim blendX As Single    'ブレンド後の左上座標
        Dim blendY As Single
        Dim blendW As Single    'ブレンド後の幅
        Dim blendH As Single    'ブレンド後の高さ
        Dim commentX As Single  'コメント枠の左上座標
        Dim commentY As Single
        Dim i As Integer
        Dim j As Integer

        Dim InfoTate_I As Integer   '枠Tateの添え字
        Dim InfoYoko_J As Integer   '枠Yokoの添え字

        '描画のためのオブジェクト
        Dim g As Graphics
        Dim dcScreen As Integer
        Dim dcPrint As Integer

        Dim resultCode As Integer

        'げんび～っ
        With PicSheet3(Index)
            ' Index picks both the style-3 preview box and the style-3 entry of tmStyle. The
            ' previous bitmap is disposed first, so a layout that fails the size check below
            ' leaves the box without the old sketch, and its GDI+ resources are released at once.
            If .Image IsNot Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        'イメージボックスからクライアントサイズ（画面用）を取得してコピー
        Dim cSize As Size = PicSheet3(Index).ClientSize

        '選択中の用紙サイズによる単位あたりのピクセル数を計算する
        Dim PaperWidth As Single
        Dim PaperHeight As Single
        ' Fills PaperWidth and PaperHeight for emFlagPaperSize. They are used only to derive the
        ' zoom factor below.
        GetTemplatePaperSize(emFlagPaperSize, PaperWidth, PaperHeight)


        '選択中の倍率を計算する（基準となるのは横長・縦長にかかわらず短い方の場合）
        If emTYFlag = 0 Then
            ' Zoom factor is the client width converted by CPixelToMillX, divided by the paper
            ' width. Example: a client width that converts to 105 against a paper width of 210
            ' gives 0.5, so a 10 mm margin becomes 5 in the preview.
            tempSelectPercent = cSize.Width * CPixelToMillX / PaperWidth
        Else
            ' When emTYFlag is nonzero, the client width is measured against PaperHeight instead,
            ' using the Y conversion.
            tempSelectPercent = cSize.Width * CPixelToMillY / PaperHeight
        End If


        '行と列の値
        iTateNum = tmStyle(2, Index, emFlagSelectedPaper).tmTatenum
        ' First index 2 of tmStyle is the style-3 tab. Every setting below comes from the same
        ' entry for the selected paper.
        iYokoNum = tmStyle(2, Index, emFlagSelectedPaper).tmYokonum

        '表示フラグの値
        tmpFlagTitle = tmStyle(2, Index, emFlagSelectedPaper).tmFlagTitle
        tmpFlagComment = tmStyle(2, Index, emFlagSelectedPaper).tmFlagComment
        tmpFlagHeader = tmStyle(2, Index, emFlagSelectedPaper).tmFlagHeader
        tmpFlagFooter = tmStyle(2, Index, emFlagSelectedPaper).tmFlagFooter
        iPicNum = iTateNum * iYokoNum

        '天地マージン
        temptmHPV = tmStyle(2, Index, emFlagSelectedPaper).tmHPV
        temptmFPV = tmStyle(2, Index, emFlagSelectedPaper).tmFPV
        temptmHeaderPV = tmStyle(2, Index, emFlagSelectedPaper).tmPTV ' ヘッダーとタイトルのマージン

        'ヘッダーとフッターの長さ(mm)
        If tmpFlagHeader = True Then
            ' A disabled header or footer contributes nothing to the vertical budget. An enabled
            ' one counts its band height plus its outer gap.
            temptmHeaderH = tmStyle(2, Index, emFlagSelectedPaper).tmHeadH + temptmHPV   ' 以前は+AについてRound関数を使っていた
        Else
            temptmHeaderH = 0
        End If

        If tmpFlagFooter = True Then
            temptmFooterH = tmStyle(2, Index, emFlagSelectedPaper).tmFootH + temptmFPV ' 以前は+AについてRound関数を使っていた
        Else
            temptmFooterH = 0
        End If

        '記録用の幅と高さ(mm)
        idcPageWidth_mm = cSize.Width * CPixelToMillX
        ' Preview page size in the same units as the scaled settings. All layout arithmetic below
        ' works in these units, and values are converted to pixels with CMillToPixelX/Y only when
        ' a rectangle is drawn.
        idcPageHeight_mm = cSize.Height * CPixelToMillY

        ' 写真枠のピッチの大きさを計算 Round関数を使わない
        tempPPH = tmStyle(2, Index, emFlagSelectedPaper).tmPPH * tempSelectPercent
        ' Minimum gaps between rows (tempPPV) and between columns (tempPPH) used when sizing the
        ' frames. The final gaps can come out larger.
        tempPPV = tmStyle(2, Index, emFlagSelectedPaper).tmPPV * tempSelectPercent

        '余白
        LMargin_mm = Lmargin(emFlagSelectedPaper) * tempSelectPercent
        RMargin_mm = Rmargin(emFlagSelectedPaper) * tempSelectPercent
        UMargin_mm = Umargin(emFlagSelectedPaper) * tempSelectPercent
        DMargin_mm = Dmargin(emFlagSelectedPaper) * tempSelectPercent

        If tmpFlagTitle = True Then
            ' Title allowance is the title height plus the tmPTV gap below it, both scaled.
            temptmTitleV = (tmStyle(2, Index, emFlagSelectedPaper).tmTitleH + temptmHeaderPV) * tempSelectPercent
        Else
            temptmTitleV = 0
        End If
        tempCommentMaxW = tmStyle(2, Index, emFlagSelectedPaper).tmCommentMaxW * tempSelectPercent
        ' In this method tempCommentMinW only acts as a switch: the two-column equal-gap rule
        ' further down applies only when it is zero.
        tempCommentMinW = tmStyle(2, Index, emFlagSelectedPaper).tmCommentMinW * tempSelectPercent

        If tmpFlagComment = True Then
            ' Comment height and the picture-to-comment gap (tempPCV below) are reserved only when
            ' comments are shown.
            tempCommentH = tmStyle(2, Index, emFlagSelectedPaper).tmCommentH * tempSelectPercent
        Else
            tempCommentH = 0
        End If


        '選択肢の高さと幅
        temptmHeaderH = temptmHeaderH * tempSelectPercent
        ' Header and footer become preview units here, after their gaps were added in paper units.
        temptmFooterH = temptmFooterH * tempSelectPercent

        'フォーマットから取り出す設定値
        tmpRate = tmStyle(2, Index, emFlagSelectedPaper).tmnRatio       '3:4に対する比率
        ' The minimum is compared against both the width and the height of the frame.
        tmpPicMinimam = tmStyle(2, Index, emFlagSelectedPaper).tmPhotoMin * tempSelectPercent   '写真の幅の下限値を計算する
        '写真コメント
        If tmpFlagComment = True Then
            tempPCV = tmStyle(2, Index, emFlagSelectedPaper).tmPCV * tempSelectPercent    '写真-コメント間マージンを設定
        Else
            tempPCV = 0
        End If


        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''　通常スタイル　''''''''''''''''''
        '●改良版アルゴリズム
        '1．比率を計算する
        '2．高さ一杯と幅一杯の平面積を求める
        '3．枠間の行列間隔を計算する
        '4．比較してブレンドし、行列間隔とともに出来上がった座標を計算する
        rectFlameHiegth = (idcPageHeight_mm - (iTateNum - 1) * tempPPV - iTateNum * (temptmTitleV + tempCommentH + tempPCV) - UMargin_mm - DMargin_mm - temptmHeaderH - temptmFooterH) / iTateNum
        rectFlameWidth = rectFlameHiegth * tmpRate   '写真枠の幅
        PercentHeight = tempCommentMinW
        ' Width-limited frame: the usable width minus column pitches, split per column. With width
        ' 150, margins 10+10, 2 columns and pitch 5 this gives (150-20-5)/2 = 62.5, and the
        ' matching height is 62.5 ÷ 4/3 = 46.875.
        tmpPicWidth = (idcPageWidth_mm - LMargin_mm - RMargin_mm - (iYokoNum - 1) * tempPPH) / iYokoNum
        PercentWidth = tmpPicWidth / tmpRate
        ' Takes the candidate that fits both ways. In the example 103.3 exceeds 62.5, so the 62.5
        ' × 46.875 frame is used. For a positive tmpRate the chosen pair leaves the other
        ' direction with gaps no smaller than its pitch.
        If rectFlameWidth <= tmpPicWidth Then
            idcPicFlame = rectFlameWidth
            idcPicFlameV = rectFlameHiegth
        Else
            idcPicFlame = tmpPicWidth
            idcPicFlameV = PercentWidth
        End If

        '写真枠のフラグを立てる
        FlagStyle(2, Index, emFlagSelectedPaper) = True

        'パーセントの最小値チェック
        '　表示枠の計算が破綻した場合
        '　ただし、パーセントが最小値の0.2（根拠があいまい）より小さい場合
        If idcPicFlame < tmpPicMinimam Or idcPicFlameV < tmpPicMinimam Then

            PicErrInfomation(PicSheet3(Index))

            '写真枠のフラグをオフにする
            FlagStyle(2, Index, emFlagSelectedPaper) = False
            ' Shows the generic caption instead of the stored layout name and leaves before any
            ' bitmap is created, so this call leaves the box with no image of its own.
            StyleName3(Index).Text = "スタイル3"
            Exit Sub

        End If


        '写真枠のピッチマージンを確定する
        If iTateNum > 1 Then
            ' Spreads the leftover height evenly between rows. When the height-limited frame won,
            ' this works out to exactly tempPPV. In the example it is 200 - 2×(46.875+10) - 20 =
            ' 66.25. With a single row it stays 0 and no division by zero occurs.
            InfoSpaceV = (idcPageHeight_mm - iTateNum * (idcPicFlameV + temptmTitleV + tempCommentH + tempPCV) - temptmHeaderH - temptmFooterH - UMargin_mm - DMargin_mm) / (iTateNum - 1)
        End If

        If iYokoNum > 1 Then
            ' Same for columns. It equals tempPPH when the width-limited frame won; in the example
            ' it is (150-20-125)/1 = 5.
            InfoSpaceH = (idcPageWidth_mm - LMargin_mm - RMargin_mm - iYokoNum * idcPicFlame) / (iYokoNum - 1)
        End If

        ''''''''''''''''''余白を付加する
        '左右の余白
        If iYokoNum = 1 Then
            ' A single column is centred between the side margins. With several columns the gaps
            ' already consume the width, so no offset is needed.
            Info1X = (idcPageWidth_mm - LMargin_mm - RMargin_mm - idcPicFlame) / 2
        Else
            Info1X = 0
        End If

        '上下の余白(縦に複数)
        If iTateNum = 1 Then
            ' A single row is centred between the bottom of the header and the top of the footer,
            ' because PanelY starts at UMargin_mm + temptmHeaderH.
            Info1Y = (idcPageHeight_mm - temptmTitleV - tempCommentH - tempPCV - UMargin_mm - DMargin_mm - temptmHeaderH - temptmFooterH - idcPicFlameV) / 2
        Else
            Info1Y = 0
        End If

        '0628
        If iTateNum = 1 Then
            FixSpaceV = 0
        Else
            ' With exactly two rows and a surplus above twice the pitch, half of the surplus stays
            ' between the rows and a quarter goes above and a quarter below. Example: 66.25
            ' becomes a middle gap of 33.125 with 16.5625 above and below.
            If iTateNum = 2 And InfoSpaceV > tempPPV * 2 Then
                '各パネルの間隔を均等にする
                FixSpaceV = InfoSpaceV / 2
                'タテに余白をとる場合
                '左右の制約がない限り、第一パネルの位置は上端
                'タイトルがある場合、タイトルの上端とフレームの上端を参照するべき
                Info1Y = (idcPageHeight_mm - ((temptmTitleV + tempCommentH + tempPCV + idcPicFlameV) * iTateNum + FixSpaceV * (iTateNum - 1) + UMargin_mm + DMargin_mm + temptmHeaderH + temptmFooterH)) / 2
            Else
                FixSpaceV = InfoSpaceV
            End If
            ' Keeps the gap from going negative, so panels never overlap their neighbours.
            If FixSpaceV < 0 Then
                FixSpaceV = 0
            End If

        End If

        If iYokoNum = 1 Then
            FixSpaceH = 0
        Else
            ' Same split for two columns, but only when tempCommentMinW is zero. In the example
            ' the surplus of 5 is not above 2 × 5, so the plain gap is kept and Info1X stays 0.
            If iYokoNum = 2 And tempCommentMinW = 0 And InfoSpaceH > tempPPH * 2 Then
                '各パネルの間隔を均等にする
                FixSpaceH = InfoSpaceH / 2
                'ヨコに余白をとる場合
                'で、比較的小さくて済む辺の幅を使う
                '左右に連続で幅いっぱい使う場合は、最初のパネルは左端（Inportと上下に余白を等分の場合）
                Info1X = (idcPageWidth_mm - LMargin_mm - RMargin_mm - idcPicFlame * iYokoNum - FixSpaceH * (iYokoNum - 1)) / 2
            Else
                FixSpaceH = InfoSpaceH
            End If
            ' Same non-negative rule for the column gap.
            If FixSpaceH < 0 Then
                FixSpaceH = 0
            End If

        End If


        '＞＞＞描画開始
        With PicSheet3(Index)
            ' The new bitmap matches the client size. Once it is assigned to the box, the next
            ' call to this method disposes it at the top.
            .Image = New Bitmap(cSize.Width, cSize.Height)

            'イメージボックスのデバイスコンテキストを取得
            g = Graphics.FromImage(.Image)
        End With

        '描画　Createメソッドを使うとき、必ずDisposeメソッドを呼ぶこと

        'グラフィックスのデバイスコンテキストを取得
        With g
            'デバイスコンテキストのハンドルを取得
            dcPrint = CInt(.GetHdc)

            'フレーム内部の全幅を求める
            InfoW = iYokoNum * (idcPicFlame + FixSpaceH) - FixSpaceH

            '==========ヘッダーの印刷=================

            If tmpFlagHeader = True Then

                ' InfoW = columns × (frame + gap) − one gap, the exact grid width, so the header
                ' and footer line up with the outer panel edges. Each rectangle then follows one
                ' GDI sequence: create a brush and pen, select them while keeping the previous
                ' objects, draw, select the old objects back, delete the new ones.
                hBrush = CreateSolidBrush(RGB(255, 210, 166))
                hOldBrush = SelectObject(dcPrint, hBrush)

                hPen = CreatePen(0, 1, RGB(0, 0, 0))
                hOldPen = SelectObject(dcPrint, hPen)

                ' The header runs from the grid's left edge across InfoW. Its bottom is UMargin_mm
                ' plus the scaled tmHeadH, because the scaled tmHPV gap is taken back out, leaving
                ' that gap blank above the first row.
                RectangleEx(dcPrint, _
                          CInt((LMargin_mm + Info1X) * CMillToPixelX), _
                          CInt(UMargin_mm * CMillToPixelY), _
                          CInt((LMargin_mm + Info1X + InfoW) * CMillToPixelX), _
                          CInt((UMargin_mm + temptmHeaderH - temptmHPV * tempSelectPercent) * CMillToPixelY) _
                          )

                ' Selecting the previous objects back before DeleteObject matters: GDI objects
                ' still selected into a DC are not freed, so each pass would otherwise leak a pen
                ' and a brush.
                resultCode = SelectObject(dcPrint, hOldPen)
                resultCode = DeleteObject(hPen)
                resultCode = SelectObject(dcPrint, hOldBrush)
                resultCode = DeleteObject(hBrush)

            End If

            '='''''''''''''''''''''''''''写真枠１つずつの移動方向を計算
            ' 横移動 = 写真枠の幅 + 横スペース ｘ 1始まりの横添え字
            ' 縦移動 = タイトル + 写真 + 写真コメント + 写真の間 + 縦スペース ｘ 1始まりの縦添え字
            InfoH = idcPicFlame + FixSpaceH
            ' One horizontal step is a frame plus the column gap. One vertical step is the whole
            ' panel (title allowance, frame, comment, picture gap) plus the row gap.
            InfoV = temptmTitleV + idcPicFlameV + tempCommentH + tempPCV + FixSpaceV
            ' Columns form the outer loop, so panels are painted down each column before moving
            ' right. Panels never overlap because the gaps are non-negative, so the order does not
            ' change the picture.
            For InfoYoko_J = 1 To iYokoNum
                For InfoTate_I = 1 To iTateNum

                    ' Panel origin is the margin, plus the centring offset, plus whole steps. Only
                    ' the vertical position also skips the header height.
                    PanelX = (InfoYoko_J - 1) * InfoH + LMargin_mm + Info1X
                    PanelY = (InfoTate_I - 1) * InfoV + UMargin_mm + temptmHeaderH + Info1Y

                    If tmpFlagTitle = True Then
                        hBrush = CreateSolidBrush(RGB(22, 142, 9))
                        hOldBrush = SelectObject(dcPrint, hBrush)

                        hPen = CreatePen(0, 1, RGB(0, 0, 0))
                        hOldPen = SelectObject(dcPrint, hPen)

                        ' The title band sits at the top of the panel. Its height is temptmTitleV
                        ' minus the scaled tmPTV, so the gap falls between the title and the
                        ' photo.
                        RectangleEx(dcPrint, _
                                  CInt(PanelX * CMillToPixelX), _
                                  CInt(PanelY * CMillToPixelY), _
                                  CInt((PanelX + idcPicFlame) * CMillToPixelX), _
                                  CInt((PanelY + temptmTitleV - temptmHeaderPV * tempSelectPercent) * CMillToPixelY) _
                                  )

                        resultCode = SelectObject(dcPrint, hOldPen)
                        resultCode = DeleteObject(hPen)
                        resultCode = SelectObject(dcPrint, hOldBrush)
                        resultCode = DeleteObject(hBrush)

                    End If

                    '>> >> --写真枠の描画--
                    blendX = PanelX
                    ' The photo frame starts below the full title allowance, or at the top of the
                    ' panel when titles are off.
                    blendY = PanelY + temptmTitleV
                    'タイトルの下に写真枠を描画する
                    hBrush = CreateSolidBrush(RGB(185, 185, 255))
                    hOldBrush = SelectObject(dcPrint, hBrush)

                    hPen = CreatePen(0, 1, RGB(0, 0, 0))
                    hOldPen = SelectObject(dcPrint, hPen)

                    RectangleEx(dcPrint, _
                              CInt(blendX * CMillToPixelX), _
                              CInt(blendY * CMillToPixelY), _
                              CInt((blendX + idcPicFlame) * CMillToPixelX), _
                              CInt((blendY + idcPicFlameV) * CMillToPixelY) _
                              )

                    resultCode = SelectObject(dcPrint, hOldPen)
                    resultCode = DeleteObject(hPen)
                    resultCode = SelectObject(dcPrint, hOldBrush)
                    resultCode = DeleteObject(hBrush)
                    '<< << --写真枠の描画-

                    If tmpFlagComment = True Then

                        '>> >> --コメント枠の描画--
                        commentX = blendX
                        ' The comment box follows the frame after the picture-to-comment gap and
                        ' takes the frame's width.
                        commentY = blendY + idcPicFlameV + tempPCV

                        hBrush = CreateSolidBrush(RGB(255, 255, 255))
                        hOldBrush = SelectObject(dcPrint, hBrush)

                        hPen = CreatePen(0, 1, RGB(0, 0, 0))
                        hOldPen = SelectObject(dcPrint, hPen)

                        RectangleEx(dcPrint, _
                                  CInt(commentX * CMillToPixelX), _
                                  CInt(commentY * CMillToPixelY), _
                                  CInt((commentX + idcPicFlame) * CMillToPixelX), _
                                  CInt((commentY + tempCommentH) * CMillToPixelY) _
                                  )
                        resultCode = SelectObject(dcPrint, hOldPen)
                        resultCode = DeleteObject(hPen)
                        resultCode = SelectObject(dcPrint, hOldBrush)
                        resultCode = DeleteObject(hBrush)
                        '<< << --コメント枠の描画-

                    End If

                Next
            Next

            '==========フッターの印刷=================

            If tmpFlagFooter = True Then

                hBrush = CreateSolidBrush(RGB(196, 255, 255))
                hOldBrush = SelectObject(dcPrint, hBrush)

                hPen = CreatePen(0, 1, RGB(0, 0, 0))
                hOldPen = SelectObject(dcPrint, hPen)

                ' The top is the page height minus the bottom margin and footer height, plus the
                ' scaled tmFPV gap. The bottom expression reduces to idcPageHeight_mm -
                ' DMargin_mm, so the footer rests on the bottom margin with its gap above it.
                RectangleEx(dcPrint, _
                          CInt((LMargin_mm + Info1X) * CMillToPixelX), _
                          CInt((idcPageHeight_mm - DMargin_mm - temptmFooterH + temptmFPV * tempSelectPercent) * CMillToPixelY), _
                          CInt((LMargin_mm + Info1X + InfoW) * CMillToPixelX), _
                          CInt((idcPageHeight_mm - DMargin_mm - temptmFooterH + temptmFPV * tempSelectPercent + temptmFooterH - temptmFPV * tempSelectPercent) * CMillToPixelY) _
                          )

                resultCode = SelectObject(dcPrint, hOldPen)
                resultCode = DeleteObject(hPen)
                resultCode = SelectObject(dcPrint, hOldBrush)
                resultCode = DeleteObject(hBrush)
            End If

            '描画完了

            'デバイスコンテキストのハンドルを解放
            .ReleaseHdc()
            ' ReleaseHdc comes before Refresh and Dispose. Graphics methods cannot run while the
            ' handle is held, and the GDI drawing is in the bitmap once the handle is released.
            PicSheet3(Index).Refresh()
            .Dispose()

        End With

        ' On success the caption shows the stored layout name for this tab, entry and paper.
        StyleName3(Index).Text = tmLayoutName(2, Index, emFlagSelectedPaper)


    End Sub

    '■レイアウト枠組みの描画（スタイル4）
    Public Sub TemplateDraw4(ByVal Index As Integer)

        'ページサイズ
        Dim tempPPH As Single   'paper pich H
        Dim tempPPV As Single   'paper pich V
        Dim idcPicFlame As Single   '写真枠の横サイズ
        Dim idcPicFlameV As Single   '写真枠の縦サイズ
        Dim idcPicFlameV025 As Single   '縦の内写真枠サイズ(4分割時に使用)No11 090206
        Dim idcPicFlameV050 As Single   '縦の内写真枠サイズ(2切時に使用)No11 090206
        Dim tempSelectPercent As Single '現在のズーム率（係数）

        Dim iTateNum As Integer     '枠の段数
        Dim iYokoNum As Integer     '枠の列数
        Dim iPicNum As Integer      '枠の数
        Dim temptmHPV As Integer    'ヘッダー上マージン
        Dim temptmFPV As Integer    'フッター下マージン
        Dim temptmHeaderPV As Single    'ヘッダー、タイトル間マージン
        ' Gap between the title and the comment. It is set to 0 when comments are off, so the
        ' title band fills its whole allowance when drawn.
        Dim temptmTCV As Single

        Dim tmpFlagTitle As Boolean
        Dim tmpFlagComment As Boolean
        Dim tmpFlagHeader As Boolean
        Dim tmpFlagFooter As Boolean
        Dim temptmHeaderH As Single
        Dim temptmFooterH As Single

        Dim temptmTitleV As Single

        'ページサイズ(mm)
        Dim idcPageWidth_mm As Single
        Dim idcPageHeight_mm As Single

        'ブラシとペンのハンドル
        Dim hBrush As Integer
        Dim hOldBrush As Integer
        Dim hPen As Integer
        Dim hOldPen As Integer

        '余白（mm）
        Dim LMargin_mm As Single
        Dim RMargin_mm As Single
        Dim UMargin_mm As Single
        Dim DMargin_mm As Single

        Dim tempCommentH As Single
        Dim tempCommentMaxW As Single
        Dim tempCommentMinW As Single

        Dim tempPCV As Single     'Picture Comment Vertical Margin
        Dim tempTitleH As Single    '写真の正面中央に配置されたタイトル
        Dim tempSpaceTateInPic_Renamed As Single    'タイトル下のスペース（写真タテに対して)

        Dim tmpPicWidth As Single     '幅一杯で決まる幅
        Dim tmpPicHeight As Single    '写真枠（高）最大時
        Dim tmpPicMinimam As Single   '写真幅の下限
        Dim tmpRate As Single        '辺の比率
        Dim rectFlameWidth As Single    '高さ一杯で決まる幅
        Dim rectFlameHiegth As Single    '高さ一杯で決まる高さ
        Dim PercentHeight As Single
        Dim PercentWidth As Single           '幅一杯で決まる高さ

        Dim InfoSpaceV As Single    '枠間の縦スペース
        Dim InfoSpaceV025 As Single    '枠間の縦スペース
        Dim InfoSpaceV050 As Single    '枠間の縦スペース

        Dim InfoSpaceH As Single    '枠間の横スペース

        Dim FixSpaceV As Single    '確定した枠間の縦スペース
        Dim FixSpaceH As Single    '確定した枠間の横スペース

        Dim PanelX As Single   'パネルの内部の横座標計算値
        Dim PanelY As Single   'パネルの内部の縦座標計算値
        Dim InfoH As Single     '枠の横移動量
        Dim InfoV As Single     '枠の縦移動量
        Dim InfoW As Single     '描画区画の全幅

        Dim Info1X As Single    '描画区画のセンタリングのための左位置
        Dim Info1Y As Single

        Dim blendX As Single    'ブレンド後の左上座標
        Dim blendY As Single
        Dim blendW As Single    'ブレンド後の幅
        Dim blendH As Single    'ブレンド後の高さ
        Dim commentX As Single  'コメント枠の左上座標
        Dim commentY As Single
        Dim i As Integer
        Dim j As Integer

        Dim InfoTate_I As Integer   '枠Tateの添え字
        Dim InfoYoko_J As Integer   '枠Yokoの添え字

        '描画のためのオブジェクト
        Dim g As Graphics
        Dim dcScreen As Integer
        Dim dcPrint As Integer

        Dim resultCode As Integer


        'げんび～っ
        With PicSheet4(Index)
            ' Same pipeline as TemplateDraw3, applied to the style-4 boxes and tmStyle entries at
            ' first index 3. The difference is that each panel stacks the photo first, then the
            ' title, then the comment.
            If .Image IsNot Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        'イメージボックスからクライアントサイズ（画面用）を取得してコピー
        Dim cSize As Size = PicSheet4(Index).ClientSize

        '選択中の用紙サイズによる単位あたりのピクセル数を計算する
        Dim PaperWidth As Single
        Dim PaperHeight As Single
        GetTemplatePaperSize(emFlagPaperSize, PaperWidth, PaperHeight)


        '選択中の倍率を計算する（基準となるのは横長・縦長にかかわらず短い方の場合）
        If emTYFlag = 0 Then
            tempSelectPercent = cSize.Width * CPixelToMillX / PaperWidth
        Else
            tempSelectPercent = cSize.Width * CPixelToMillY / PaperHeight
        End If


        '行と列の値
        iTateNum = tmStyle(3, Index, emFlagSelectedPaper).tmTatenum
        iYokoNum = tmStyle(3, Index, emFlagSelectedPaper).tmYokonum

        '表示フラグの値
        tmpFlagTitle = tmStyle(3, Index, emFlagSelectedPaper).tmFlagTitle
        tmpFlagComment = tmStyle(3, Index, emFlagSelectedPaper).tmFlagComment
        tmpFlagHeader = tmStyle(3, Index, emFlagSelectedPaper).tmFlagHeader
        tmpFlagFooter = tmStyle(3, Index, emFlagSelectedPaper).tmFlagFooter
        iPicNum = iTateNum * iYokoNum

        '天地マージン
        temptmHPV = tmStyle(3, Index, emFlagSelectedPaper).tmHPV
        temptmFPV = tmStyle(3, Index, emFlagSelectedPaper).tmFPV
        temptmTCV = tmStyle(3, Index, emFlagSelectedPaper).tmTCV

        'ヘッダーとフッターの長さ(mm)
        If tmpFlagHeader = True Then
            temptmHeaderH = tmStyle(3, Index, emFlagSelectedPaper).tmHeadH + temptmHPV   ' 以前は+AについてRound関数を使っていた
        Else
            temptmHeaderH = 0
        End If

        If tmpFlagFooter = True Then
            temptmFooterH = tmStyle(3, Index, emFlagSelectedPaper).tmFootH + temptmFPV ' 以前は+AについてRound関数を使っていた
        Else
            temptmFooterH = 0
        End If

        '記録用の幅と高さ(mm)
        idcPageWidth_mm = cSize.Width * CPixelToMillX
        idcPageHeight_mm = cSize.Height * CPixelToMillY

        ' 写真枠のピッチの大きさを計算 Round関数を使わない
        tempPPH = tmStyle(3, Index, emFlagSelectedPaper).tmPPH * tempSelectPercent
        tempPPV = tmStyle(3, Index, emFlagSelectedPaper).tmPPV * tempSelectPercent

        '余白
        LMargin_mm = Lmargin(emFlagSelectedPaper) * tempSelectPercent
        RMargin_mm = Rmargin(emFlagSelectedPaper) * tempSelectPercent
        UMargin_mm = Umargin(emFlagSelectedPaper) * tempSelectPercent
        DMargin_mm = Dmargin(emFlagSelectedPaper) * tempSelectPercent

        If tmpFlagTitle = True Then
            If tmpFlagComment = True Then
                ' With comments on, the title allowance includes the tmTCV gap before the comment.
                ' Without them it is the bare title height, and temptmTCV is zeroed so the later
                ' subtraction when drawing stays consistent.
                temptmTitleV = (tmStyle(3, Index, emFlagSelectedPaper).tmTitleH + temptmTCV) * tempSelectPercent
            Else
                temptmTitleV = (tmStyle(3, Index, emFlagSelectedPaper).tmTitleH) * tempSelectPercent
                temptmTCV = 0
            End If
        Else
            temptmTitleV = 0
        End If
        ' tempCommentMinW is never read from the style in this method, so it stays 0.
        tempCommentMaxW = tmStyle(3, Index, emFlagSelectedPaper).tmCommentMaxW * tempSelectPercent

        If tmpFlagComment = True Then
            tempCommentH = tmStyle(3, Index, emFlagSelectedPaper).tmCommentH * tempSelectPercent
        Else
            tempCommentH = 0
        End If


        '選択肢の高さと幅
        temptmHeaderH = temptmHeaderH * tempSelectPercent
        temptmFooterH = temptmFooterH * tempSelectPercent

        'フォーマットから取り出す設定値
        tmpRate = tmStyle(3, Index, emFlagSelectedPaper).tmnRatio       '3:4に対する比率
        tmpPicMinimam = tmStyle(3, Index, emFlagSelectedPaper).tmPhotoMin * tempSelectPercent   '写真の幅の下限値を計算する
        '写真コメント
        If tmpFlagTitle = False And tmpFlagComment = False Then
            tempPCV = 0
        Else
            tempPCV = tmStyle(3, Index, emFlagSelectedPaper).tmPCV * tempSelectPercent    '写真-コメント間マージンを設定
        End If


        '■アルゴリズム
        '幅のブレンド
        rectFlameHiegth = (idcPageHeight_mm - (iTateNum - 1) * tempPPV - iTateNum * (temptmTitleV + tempCommentH + tempPCV) - UMargin_mm - DMargin_mm - temptmHeaderH - temptmFooterH) / iTateNum
        rectFlameWidth = rectFlameHiegth * tmpRate   '写真枠の幅
        PercentHeight = tempCommentMinW
        tmpPicWidth = (idcPageWidth_mm - LMargin_mm - RMargin_mm - (iYokoNum - 1) * tempPPH) / iYokoNum
        PercentWidth = tmpPicWidth / tmpRate
        If rectFlameWidth <= tmpPicWidth Then
            idcPicFlame = rectFlameWidth
            idcPicFlameV = rectFlameHiegth

        Else
            idcPicFlame = tmpPicWidth   '（要再考察）
            idcPicFlameV = PercentWidth
        End If

        '写真枠のフラグを立てる
        FlagStyle(3, Index, emFlagSelectedPaper) = True

        'パーセントの最小値チェック
        '　表示枠の計算が破綻した場合
        '　ただし、パーセントが最小値の0.2（根拠があいまい）より小さい場合
        If idcPicFlame < tmpPicMinimam Or idcPicFlameV < tmpPicMinimam Then

            ' Same minimum-size rejection. On failure the style-4 flag is cleared and the generic
            ' caption is restored.
            PicErrInfomation(PicSheet4(Index))

            '写真枠のフラグをオフにする
            FlagStyle(3, Index, emFlagSelectedPaper) = False
            StyleName4(Index).Text = "スタイル4"
            Exit Sub

        End If


        '写真枠のピッチマージンを確定する
        'InfoSpaceVの計算
        If iTateNum > 1 Then
            ' Leftover height between rows. As in style 3, it equals tempPPV when the
            ' height-limited frame won.
            InfoSpaceV = (idcPageHeight_mm - iTateNum * (idcPicFlameV + temptmTitleV + tempCommentH + tempPCV) - temptmHeaderH - temptmFooterH - UMargin_mm - DMargin_mm) / (iTateNum - 1)
        End If

        If iYokoNum > 1 Then
            InfoSpaceH = (idcPageWidth_mm - LMargin_mm - RMargin_mm - iYokoNum * idcPicFlame) / (iYokoNum - 1)
        End If

        ''''''''''''''''''余白を付加する
        '左右の余白
        '0628
        If iYokoNum = 1 Then
            Info1X = (idcPageWidth_mm - LMargin_mm - RMargin_mm - idcPicFlame) / 2
        Else
            Info1X = 0
        End If

        '上下の余白(縦に複数)
        If iTateNum = 1 Then
            Info1Y = (idcPageHeight_mm - temptmTitleV - tempCommentH - tempPCV - UMargin_mm - DMargin_mm - temptmHeaderH - temptmFooterH - idcPicFlameV) / 2
        Else
            Info1Y = 0
        End If

        '0628
        If iTateNum = 1 Then
            FixSpaceV = 0
        Else
            If iTateNum = 2 And InfoSpaceV > tempPPV * 2 Then
                '各パネルの間隔を均等にする
                FixSpaceV = InfoSpaceV / 2

                ' The same two-row rule as style 3 in rearranged form: half of the surplus goes
                ' between the rows and a quarter goes above and below.
                Info1Y = (idcPageHeight_mm - iTateNum * (idcPicFlameV + temptmTitleV + tempCommentH + tempPCV) - FixSpaceV * (iTateNum - 1) - temptmHeaderH - temptmFooterH - UMargin_mm - DMargin_mm) / 2
            Else
                FixSpaceV = InfoSpaceV
            End If
            If FixSpaceV < 0 Then
                FixSpaceV = 0
            End If

        End If

        If iYokoNum = 1 Then
            FixSpaceH = 0
        Else
            ' tempCommentMinW is always 0 in this method, so this case depends only on having two
            ' columns and a surplus above twice the pitch.
            If iYokoNum = 2 And tempCommentMinW = 0 And InfoSpaceH > tempPPH * 2 Then
                '各パネルの間隔を均等にする
                FixSpaceH = InfoSpaceH / 2
                '左右に連続で幅いっぱい使う場合は、最初のパネルは上位
                'ヨコに余白をとる場合
                Info1X = (idcPageWidth_mm - LMargin_mm - RMargin_mm - iYokoNum * idcPicFlame - FixSpaceH * (iYokoNum - 1)) / 2
            Else
                FixSpaceH = InfoSpaceH
            End If
            If FixSpaceH < 0 Then
                FixSpaceH = 0
            End If

        End If


        '＞＞＞描画開始
        With PicSheet4(Index)
            ' A fresh bitmap of client size, disposed at the start of the next call.
            .Image = New Bitmap(cSize.Width, cSize.Height)

            'イメージボックスのデバイスコンテキストを取得
            g = Graphics.FromImage(.Image)
        End With

        '描画　Createメソッドを使うとき、必ずDisposeメソッドを呼ぶこと

        'グラフィックスのデバイスコンテキストを取得
        With g
            'デバイスコンテキストのハンドルを取得
            dcPrint = CInt(.GetHdc)

            'フレーム内部の全幅を求める
            InfoW = iYokoNum * (idcPicFlame + FixSpaceH) - FixSpaceH


            '==========ヘッダーの印刷=================

            If tmpFlagHeader = True Then

                ' Header band, built the same way as in style 3: grid width, with the tmHPV gap
                ' left blank below it.
                hBrush = CreateSolidBrush(RGB(255, 210, 166))
                hOldBrush = SelectObject(dcPrint, hBrush)

                hPen = CreatePen(0, 1, RGB(0, 0, 0))
                hOldPen = SelectObject(dcPrint, hPen)

                RectangleEx(dcPrint, _
                          CInt((LMargin_mm + Info1X) * CMillToPixelX), _
                          CInt(UMargin_mm * CMillToPixelY), _
                          CInt((LMargin_mm + Info1X + InfoW) * CMillToPixelX), _
                          CInt((UMargin_mm + temptmHeaderH - temptmHPV * tempSelectPercent) * CMillToPixelY) _
                          )

                resultCode = SelectObject(dcPrint, hOldPen)
                resultCode = DeleteObject(hPen)
                resultCode = SelectObject(dcPrint, hOldBrush)
                resultCode = DeleteObject(hBrush)

            End If

            '='''''''''''''''''''''''''''写真枠１つずつの移動方向を計算
            ' 横移動 = 写真枠の幅 + 横スペース ｘ 1始まりの横添え字
            ' 縦移動 = タイトル + 写真 + 写真コメント + 写真の間 + 縦スペース ｘ 1始まりの縦添え字
            InfoH = idcPicFlame + FixSpaceH
            ' The vertical step adds the same panel parts as style 3; only their order inside the
            ' panel differs.
            InfoV = temptmTitleV + idcPicFlameV + tempCommentH + tempPCV + FixSpaceV
            For InfoYoko_J = 1 To iYokoNum
                For InfoTate_I = 1 To iTateNum

                    PanelX = (InfoYoko_J - 1) * InfoH + LMargin_mm + Info1X
                    PanelY = (InfoTate_I - 1) * InfoV + UMargin_mm + temptmHeaderH + Info1Y

                    '写真枠の描画を行う

                    '>> >> --写真枠の描画--
                    hBrush = CreateSolidBrush(RGB(185, 185, 255))
                    hOldBrush = SelectObject(dcPrint, hBrush)

                    hPen = CreatePen(0, 1, RGB(0, 0, 0))
                    hOldPen = SelectObject(dcPrint, hPen)

                    ' In this style the photo frame occupies the top of the panel.
                    RectangleEx(dcPrint, _
                              CInt(PanelX * CMillToPixelX), _
                              CInt(PanelY * CMillToPixelY), _
                              CInt((PanelX + idcPicFlame) * CMillToPixelX), _
                              CInt((PanelY + idcPicFlameV) * CMillToPixelY) _
                              )
                    resultCode = SelectObject(dcPrint, hOldPen)
                    resultCode = DeleteObject(hPen)
                    resultCode = SelectObject(dcPrint, hOldBrush)
                    resultCode = DeleteObject(hBrush)
                    '<< << --写真枠の描画-

                    blendX = PanelX
                    ' blendY marks where the bands beneath the photo begin: the frame bottom plus
                    ' the picture gap, which is nonzero whenever a title or comment is shown.
                    blendY = PanelY + idcPicFlameV + tempPCV

                    ' タイトルの描画
                    If tmpFlagTitle = True Then
                        '>> >> --タイトル枠の描画--

                        hBrush = CreateSolidBrush(RGB(22, 142, 9))
                        hOldBrush = SelectObject(dcPrint, hBrush)

                        hPen = CreatePen(0, 1, RGB(0, 0, 0))
                        hOldPen = SelectObject(dcPrint, hPen)

                        ' The title band height is temptmTitleV minus the scaled temptmTCV,
                        ' leaving the gap to the comment blank. With comments off temptmTCV is 0
                        ' and the band fills its allowance.
                        RectangleEx(dcPrint, _
                                  CInt(blendX * CMillToPixelX), _
                                  CInt(blendY * CMillToPixelY), _
                                  CInt((blendX + idcPicFlame) * CMillToPixelX), _
                                  CInt((blendY + temptmTitleV - temptmTCV * tempSelectPercent) * CMillToPixelY) _
                                  )
                        resultCode = SelectObject(dcPrint, hOldPen)
                        resultCode = DeleteObject(hPen)
                        resultCode = SelectObject(dcPrint, hOldBrush)
                        resultCode = DeleteObject(hBrush)
                        '<< << --タイトル枠の描画-

                    End If

                    ' コメントの描画
                    If tmpFlagComment = True Then
                        '>> >> --コメント枠の描画--
                        commentX = blendX
                        ' The comment box starts after the full title allowance. With titles off
                        ' temptmTitleV is 0, so it follows the picture gap directly.
                        commentY = blendY + temptmTitleV

                        hBrush = CreateSolidBrush(RGB(255, 255, 255))
                        hOldBrush = SelectObject(dcPrint, hBrush)

                        hPen = CreatePen(0, 1, RGB(0, 0, 0))
                        hOldPen = SelectObject(dcPrint, hPen)

                        RectangleEx(dcPrint, _
                                  CInt(commentX * CMillToPixelX), _
                                  CInt(commentY * CMillToPixelY), _
                                  CInt((commentX + idcPicFlame) * CMillToPixelX), _
                                  CInt((commentY + tempCommentH) * CMillToPixelY) _
                                  )
                        resultCode = SelectObject(dcPrint, hOldPen)
                        resultCode = DeleteObject(hPen)
                        resultCode = SelectObject(dcPrint, hOldBrush)
                        resultCode = DeleteObject(hBrush)
                        '<< << --コメント枠の描画-
                    End If

                Next
            Next

            '==========フッターの印刷=================

            If tmpFlagFooter = True Then

                hBrush = CreateSolidBrush(RGB(196, 255, 255))
                hOldBrush = SelectObject(dcPrint, hBrush)

                hPen = CreatePen(0, 1, RGB(0, 0, 0))
                hOldPen = SelectObject(dcPrint, hPen)

                ' The footer rests on the bottom margin with the scaled tmFPV gap above it, as in
                ' style 3.
                RectangleEx(dcPrint, _
                          CInt((LMargin_mm + Info1X) * CMillToPixelX), _
                          CInt((idcPageHeight_mm - DMargin_mm - temptmFooterH + temptmFPV * tempSelectPercent) * CMillToPixelY), _
                          CInt((LMargin_mm + Info1X + InfoW) * CMillToPixelX), _
                          CInt((idcPageHeight_mm - DMargin_mm - temptmFooterH + temptmFPV * tempSelectPercent + temptmFooterH - temptmFPV * tempSelectPercent) * CMillToPixelY) _
                          )

                resultCode = SelectObject(dcPrint, hOldPen)
                resultCode = DeleteObject(hPen)
                resultCode = SelectObject(dcPrint, hOldBrush)
                resultCode = DeleteObject(hBrush)
            End If


            '描画完了

            'デバイスコンテキストのハンドルを解放
            .ReleaseHdc()
            ' Refresh follows ReleaseHdc so the box repaints with the finished bitmap.
            PicSheet4(Index).Refresh()

            .Dispose()

        End With

        ' Caption switches to the stored layout name of the style-4 entry.
        StyleName4(Index).Text = tmLayoutName(3, Index, emFlagSelectedPaper)


    End Sub
    ''' <summary>
    ''' Returns, through TateSize and YokoSize, the frame height and width for the selected tab and
    ''' sheet on the selected paper. It works on the album paper size with unscaled settings, so
    ''' results are in the margins' units, and converts to pixels only for EnumPicSizeUnit.MM_pixel.
    ''' </summary>
    Private Sub PictureSizeSetting(ByRef TateSize As Integer, ByRef YokoSize As Integer, ByVal tmpPicSizeUnit As EnumPicSizeUnit)
        '選択された写真スタイルに合った写真枠の縦横サイズを返す関数
        '写真枠の縦横サイズを返す
        '用紙選択に関するいっさいの情報が渡されているという前提でないと成立しない
        '（マージンだけでなく、カレントテンプレートに結び付けられた用紙番号より２段下げたところから取り出す必要がある）
        '（これは、印刷との整合性確保－その違いを吸収するため）

        Dim PaperWidth As Single
        Dim PaperHeight As Single
        ' Paper dimensions come from cAlbum1 rather than from a preview box, so no zoom factor is
        ' applied anywhere below.
        cAlbum1.GetAlbumPaperSize(emFlagSelectedPaper, PaperWidth, PaperHeight, True)

        ' Fixed gap added to the title height in place of the previews' tmPTV/tmTCV. Tab 3 removes
        ' it again for a title without comment.
        Dim HeadPV As Integer = 1
        Dim iTateNum As Integer, iYokoNum As Integer, iPicNum As Integer
        Dim tmpFlagTitle As Boolean, tmpFlagComment As Boolean
        Dim tmpFlagHeader As Boolean, tmpFlagFolter As Boolean    'マージン間計算
        Dim temptmHPV As Integer, temptmFPV As Integer
        Dim temptmHeaderH As Single, temptmFooterH As Single
        Dim tempPPH As Single, tempPPV As Single, LmarginD As Single, RmarginD As Single, UmarginD As Single, DmarginD As Single
        Dim temptmTitleV As Single, tempCommentMaxW As Single, tempCommentH As Single
        Dim tmpRate As Single, tempCommentMinW As Single, tempPCV As Single, tempPCH As Single
        Dim tmpAlbumPicWidth As Single, tmpAlbumPicHeight As Single, tmpAlbumRate As Single
        Dim tmpFlagFooter As Integer

        Dim rectFlameWidth As Single    '高さ一杯で決まる幅
        Dim rectFlameHiegth As Single    '高さ一杯で決まる高さ
        Dim PercentHeight As Single
        Dim PercentWidth As Single           '幅一杯で決まる高さ

        '選択されているスタイルの情報を取得
        iTateNum = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmTatenum
        iYokoNum = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmYokonum

        tmpFlagTitle = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmFlagTitle
        tmpFlagComment = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmFlagComment
        tmpFlagHeader = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmFlagHeader
        tmpFlagFolter = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmFlagFooter

        '天地間のマージンがある場合の対処
        temptmHPV = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmHPV
        temptmFPV = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmFPV
        iPicNum = iTateNum * iYokoNum

        'ヘッダーとフッター領域（なぜか知らないが、１個増やして計算している場合がある）
        If tmpFlagHeader = True Then
            temptmHeaderH = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmHeadH + temptmHPV
        Else
            temptmHeaderH = 0
        End If

        If tmpFlagFolter = True Then
            temptmFooterH = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmFootH + temptmFPV
            ' tmpFlagFooter is the inverse of the footer flag: 0 with a footer, 1 without. Every
            ' height formula subtracts it, so a page without a footer gives up one unit of height.
            tmpFlagFooter = 0
        Else
            temptmFooterH = 0
            tmpFlagFooter = 1
        End If

        '写真枠のピッチの大きさを計算(mm)（用紙の選択は既に終わっているので計算の必要はない）
        tempPPH = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmPPH
        tempPPV = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmPPV

        '余白
        LmarginD = Lmargin(emFlagSelectedPaper)
        RmarginD = Rmargin(emFlagSelectedPaper)
        UmarginD = Umargin(emFlagSelectedPaper)
        DmarginD = Dmargin(emFlagSelectedPaper)

        'タイトル枠の幅と高さ
        If tmpFlagTitle = True Then
            ' The title allowance is the title height plus HeadPV, whereas TemplateDraw3 adds the
            ' scaled tmPTV.
            temptmTitleV = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmTitleH + HeadPV
        Else
            temptmTitleV = 0
        End If
        tempCommentMaxW = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmCommentMaxW
        'コメント（高さ）
        If tmpFlagComment = True Then
            tempCommentH = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmCommentH
        Else
            tempCommentH = 0
        End If

        'フォーマットから取り出す設定値
        tmpRate = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmnRatio       '比率

        '計算のための基準値（タイトルを除く）
        Select Case emSelectedTabNum
            Case 0
                ' On tab 0 the side strip is reserved when a title or a comment is shown.
                If tmpFlagTitle = False And tmpFlagComment = False Then
                    tempPCH = 0
                    tempCommentMinW = 0
                Else
                    tempPCH = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmPCH
                    tempCommentMinW = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmCommentMinW
                End If

                'pageType1計算
                rectFlameHiegth = (PaperHeight - (iTateNum - 1) * tempPPV - UmarginD - DmarginD - temptmHeaderH - temptmFooterH - tmpFlagFooter) / iTateNum
                rectFlameWidth = rectFlameHiegth * tmpRate
                PercentHeight = tempCommentMinW
                ' Example: width 210, margins 15+15, 2 columns, tempCommentMinW 30, tmPCH 5 and
                ' pitch 5 give (210-30-70-5)/2 = 52.5 for the photo.
                tmpAlbumPicWidth = (PaperWidth - LmarginD - RmarginD - iYokoNum * (PercentHeight + tempPCH) - (iYokoNum - 1) * tempPPH) / iYokoNum
                PercentWidth = tmpAlbumPicWidth / tmpRate


            Case 1
                ' On tab 1 only a comment claims the side strip. Titles are charged against the
                ' height instead.
                If tmpFlagComment = False Then
                    tempPCH = 0
                    tempCommentMinW = 0
                Else
                    tempPCH = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmPCH
                    tempCommentMinW = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmCommentMinW
                End If

                'pageType2計算  ' NO34修正
                rectFlameHiegth = (PaperHeight - (iTateNum - 1) * tempPPV - iTateNum * temptmTitleV - UmarginD - DmarginD - temptmHeaderH - temptmFooterH - tmpFlagFooter) / iTateNum
                rectFlameWidth = rectFlameHiegth * tmpRate
                PercentHeight = tempCommentMinW
                tmpAlbumPicWidth = (PaperWidth - LmarginD - RmarginD - iYokoNum * (PercentHeight + tempPCH) - (iYokoNum - 1) * tempPPH) / iYokoNum
                PercentWidth = tmpAlbumPicWidth / tmpRate

            Case 2
                ' On tab 2 the picture-to-comment gap counts only when comments are shown, as in
                ' TemplateDraw3.
                If tmpFlagComment = True Then
                    tempPCV = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmPCV
                Else
                    tempPCV = 0
                End If

                'pageType3  ' NO34修正
                rectFlameHiegth = (PaperHeight - (iTateNum - 1) * tempPPV - iTateNum * (temptmTitleV + tempCommentH + tempPCV) - UmarginD - DmarginD - temptmHeaderH - temptmFooterH - tmpFlagFooter) / iTateNum
                rectFlameWidth = rectFlameHiegth * tmpRate
                PercentHeight = tempCommentMinW
                tmpAlbumPicWidth = (PaperWidth - LmarginD - RmarginD - (iYokoNum - 1) * tempPPH) / iYokoNum
                PercentWidth = tmpAlbumPicWidth / tmpRate

            Case 3
                ' Mirrors TemplateDraw4: a title without a comment loses its trailing gap, just as
                ' temptmTCV is zeroed there.
                If tmpFlagComment = False And tmpFlagTitle = True Then
                    temptmTitleV = temptmTitleV - HeadPV
                    HeadPV = 0
                End If
                ' The picture gap counts whenever a title or a comment sits below the photo.
                If tmpFlagTitle = False And tmpFlagComment = False Then
                    tempPCV = 0
                Else
                    tempPCV = tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmPCV
                End If

                'pageType4     ' NO34修正
                rectFlameHiegth = (PaperHeight - (iTateNum - 1) * tempPPV - iTateNum * (temptmTitleV + tempCommentH + tempPCV) - UmarginD - DmarginD - temptmHeaderH - temptmFooterH - tmpFlagFooter) / iTateNum
                rectFlameWidth = rectFlameHiegth * tmpRate
                tmpAlbumPicWidth = (PaperWidth - LmarginD - RmarginD - (iYokoNum - 1) * tempPPH) / iYokoNum
                PercentWidth = tmpAlbumPicWidth / tmpRate


        End Select ' スタイル別の計算ブロック終了

        ' Same choice as the previews: the height-limited frame when it fits the width, otherwise
        ' the width-limited one. CInt rounds halves to even, so 52.5 becomes 52 and 77.5 becomes
        ' 78.
        If rectFlameWidth <= tmpAlbumPicWidth Then
            YokoSize = CInt(rectFlameWidth)
            TateSize = CInt(rectFlameHiegth)
        Else
            YokoSize = CInt(tmpAlbumPicWidth)
            TateSize = CInt(PercentWidth)
        End If

        ' Pixel output converts the already rounded values, so a 52 width becomes CInt(52 ×
        ' CMillToPixelX) and is rounded twice overall.
        If tmpPicSizeUnit = EnumPicSizeUnit.MM_pixel Then
            YokoSize = CInt(YokoSize * CMillToPixelX)
            TateSize = CInt(TateSize * CMillToPixelY)
        End If


    End Sub
    ''' <summary>
    ''' Scrolls VScroll1 by 25 for each wheel event over BackSheet1: up for a positive Delta, down
    ''' otherwise, whatever the size of Delta. Nothing happens while the scroll bar is hidden.
    ''' </summary>
    Private Sub BackSheet1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BackSheet1.MouseWheel

        Try
            With VScroll1
                If .Visible = True Then
                    If e.Delta > 0 Then
                        ' Stops at 0 rather than stepping below it.
                        If .Value - 25 >= 0 Then
                            .Value = .Value - 25
                        Else
                            .Value = 0
                        End If
                    Else
                        ' Maximum − LargeChange + 1 is the highest Value reachable by scrolling,
                        ' so steps stop there. Example: Maximum 500 and LargeChange 100 give 401,
                        ' so from 390 the next step lands on 401 instead of 415.
                        If .Value + 25 <= (.Maximum - .LargeChange + 1) Then
                            .Value = .Value + 25
                        Else
                            .Value = .Maximum - .LargeChange + 1
                        End If
                    End If

                End If
            End With
        Catch
            ' If setting Value throws, for instance because the computed limit lies outside
            ' Minimum..Maximum, the handler jumps straight to the top or to the same bottom limit.
            If e.Delta > 0 Then
                VScroll1.Value = 0
            Else
                VScroll1.Value = VScroll1.Maximum - VScroll1.LargeChange + 1
            End If
        End Try

    End Sub

End Class
End Namespace

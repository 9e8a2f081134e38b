' Checks the values typed into the layout-editing form. Once every check and confirmation has
' passed, it copies them into the shared tables tmStyle and tmLayoutName at the slot chosen by
' TabNum, SheetNum and emFlagSelectedPaper, marks the album dirty and closes the form. The checks
' run in a fixed order, and the first failure shows a message, brings the offending field forward
' and leaves; nothing is written to tmStyle or tmLayoutName before all checks have passed. Font,
' logo and margin settings are written per tab page only when the matching FlagTab entry is set.
' The color combo handlers share FlagPanelColorShow and ColorKind with PanelColorShow: a click
' either closes the open color panel or records which color target it serves and then opens the
' panel.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class LayoutEdit
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs when OK is clicked. The order is: hide the color panel, call CheckDistance, run the
    ''' field range checks, settle any logo-versus-band-height conflict, and only then write the
    ''' record. A new check belongs before the DoOpacity call, because from that call on values are
    ''' being written, and an Exit Sub there would leave the record half updated.
    ''' </summary>
    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Dim PW, PH As Integer
        Dim MsgText As String
        ' POSERR, PosLineDivCount and Pos are local copies of TabNum, SheetNum and
        ' emFlagSelectedPaper. Together they form the three indexes of every tmStyle and
        ' tmLayoutName access below. POSERR also decides which checks apply: 0 bounds the title
        ' height by PW, 2 or 3 adds the comment height check, and 0 or 1 adds the comment width
        ' checks.
        Dim POSERR As Integer
        Dim PosLineDivCount As Integer
        Dim Pos As Integer
        Dim SlashPos As Integer
        ' Scratch values for the aspect ratio parse; RatioC ends up stored in tmnRatio, and RatioA
        ' is reused later to hold the minimum photo size.
        Dim RatioA, RatioB, RatioC As Single

        ' Under On Error Resume Next, a runtime error in any statement does not stop the handler
        ' (for example, an index outside the tmStyle bounds or a failing call). Execution
        ' continues with the next statement, so later checks and stores still run.
        On Error Resume Next

        ' Any open color panel is hidden and its flag cleared first, so the panel is not left
        ' showing whether a check fails or the form closes at the end.
        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

        ' FlagCombo stays True for the whole save and is lowered only just before the form closes;
        ' each early Exit Sub below leaves it True.
        FlagCombo = True

        POSERR = TabNum
        PosLineDivCount = SheetNum
        Pos = emFlagSelectedPaper

        ' CheckDistance is consulted before any field check here; when it returns False the
        ' handler stops at once, before anything on this form is changed or stored.
        If CheckDistance() = False Then
            Exit Sub
        End If

        ' For POSERR 0 the title band height must not exceed 200 and must not exceed PW; any other
        ' POSERR value gets the 200 limit alone. Example: with PW at 150, an entry of 180 passes
        ' the 200 limit but fails the PW bound.
        If POSERR = 0 Then
            ' PW and PH are handed to PictureSizeSetting right before PW is read as the upper
            ' bound for the title height.
            PictureSizeSetting(PW, PH)
            ' Val reads only the leading number of the text, so "250mm" counts as 250 and fails,
            ' while an empty or non-numeric entry reads as 0 and passes.
            If Val(TextTitleH.Text) > 200 Or Val(TextTitleH.Text) > PW Then
                MsgText = "タイトル欄の高さが適切ではありません。"
                MsgBox(MsgText, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "フリー版フォトマスターII Pro")
                ' Every range check in this handler reacts the same way. It shows the warning,
                ' switches SSTab1 to its first page with FlagTab1 raised, selects and focuses the
                ' whole text of the offending box, lowers FlagTab1 and leaves without storing.
                FlagTab1 = True
                SSTab1.SelectedIndex = 0
                'OS違い(WinXP以降)のメッセージボックスが閉じられたときにフォーカスが消えないための方策(変数のアドレス指定時にウエイトを挟む)
                With TextTitleH
                    .SelectAll()
                    .Select()
                End With
                FlagTab1 = False
                Exit Sub
            End If
        Else
            ' Outside POSERR 0 only the fixed 200 limit applies to the title band height.
            If Val(TextTitleH.Text) > 200 Then
                MsgText = "タイトル欄の高さが適切ではありません。"
                MsgBox(MsgText, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "フリー版フォトマスターII Pro")
                FlagTab1 = True
                SSTab1.SelectedIndex = 0
                'OS違い(WinXP以降)のメッセージボックスが閉じられたときにフォーカスが消えないための方策(変数のアドレス指定時にウエイトを挟む)
                With TextTitleH
                    .SelectAll()
                    .Select()
                End With
                FlagTab1 = False
                Exit Sub
            End If
        End If


        ' The comment band height is checked only when POSERR is 2 or 3; for 0 and 1 it is stored
        ' unchecked, and those values get the comment width checks further down instead.
        If POSERR = 2 Or POSERR = 3 Then
            If Val(TextCommentH.Text) > 200 Then
                MsgText = "コメント欄の高さが適切ではありません。"
                MsgBox(MsgText, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "フリー版フォトマスターII Pro")
                FlagTab1 = True
                SSTab1.SelectedIndex = 0
                'OS違い(WinXP以降)のメッセージボックスが閉じられたときにフォーカスが消えないための方策(変数のアドレス指定時にウエイトを挟む)
                With TextCommentH
                    .SelectAll()
                    .Select()
                End With
                FlagTab1 = False
                Exit Sub
            End If
        End If

        ' Header and footer band heights share the same fixed ceiling of 200 regardless of POSERR.
        ' A logo height later copied into TextH by the confirmation below is not run through this
        ' limit again.
        If Val(TextH.Text) > 200 Then
            MsgText = "ヘッダ欄の高さが適切ではありません。"
            MsgBox(MsgText, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "フリー版フォトマスターII Pro")
            FlagTab1 = True
            SSTab1.SelectedIndex = 0
            'OS違い(WinXP以降)のメッセージボックスが閉じられたときにフォーカスが消えないための方策(変数のアドレス指定時にウエイトを挟む)
            With TextH
                .SelectAll()
                .Select()
            End With
            FlagTab1 = False
            Exit Sub
        End If

        ' The footer band height uses the same 200 ceiling and the same recovery steps as the
        ' header.
        If Val(TextF.Text) > 200 Then
            MsgText = "フッタ欄の高さが適切ではありません。"
            MsgBox(MsgText, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "フリー版フォトマスターII Pro")
            FlagTab1 = True
            SSTab1.SelectedIndex = 0
            'OS違い(WinXP以降)のメッセージボックスが閉じられたときにフォーカスが消えないための方策(変数のアドレス指定時にウエイトを挟む)
            With TextF
                .SelectAll()
                .Select()
            End With
            FlagTab1 = False
            Exit Sub
        End If

        ' The gap between header and photo may be zero or positive: "-3" reads as -3 and is
        ' refused, while empty text reads as 0 and is accepted.
        If Val(TextHPV.Text) < 0 Then
            MsgText = "ヘッダと写真(タイトル)の離れは負数にはできません。"
            MsgBox(MsgText, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "フリー版フォトマスターII Pro")
            FlagTab1 = True
            SSTab1.SelectedIndex = 0
            'OS違い(WinXP以降)のメッセージボックスが閉じられたときにフォーカスが消えないための方策(変数のアドレス指定時にウエイトを挟む)
            With TextHPV
                .SelectAll()
                .Select()
            End With
            FlagTab1 = False
            Exit Sub
        End If

        ' Same non-negative rule for the gap between footer and photo.
        If Val(TextFPV.Text) < 0 Then
            MsgText = "フッタと写真(コメント)の離れは負数にはできません。"
            MsgBox(MsgText, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "フリー版フォトマスターII Pro")
            FlagTab1 = True
            SSTab1.SelectedIndex = 0
            'OS違い(WinXP以降)のメッセージボックスが閉じられたときにフォーカスが消えないための方策(変数のアドレス指定時にウエイトを挟む)
            With TextFPV
                .SelectAll()
                .Select()
            End With
            FlagTab1 = False
            Exit Sub
        End If


        ' The standard aspect ratio may be typed as a fraction such as "4/3" or as a plain number
        ' such as "1.5". SlashPos is the zero-based index of the first slash, or -1 when there is
        ' none, which selects the plain-number branch.
        SlashPos = TextnRatio.Text.IndexOf("/")

        If SlashPos <> -1 Then
            ' A second slash after the first, as in "4/3/2", is refused before any part is read or
            ' divided.
            If TextnRatio.Text.IndexOf("/", SlashPos + 1) <> -1 Then
                MsgText = "標準縦横比の値が適切ではありません。"
                MsgBox(MsgText, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "フリー版フォトマスターII Pro")
                FlagTab1 = True
                SSTab1.SelectedIndex = 0
                'OS違い(WinXP以降)のメッセージボックスが閉じられたときにフォーカスが消えないための方策(変数のアドレス指定時にウエイトを挟む)
                With TextnRatio
                    .SelectAll()
                    .Select()
                End With
                FlagTab1 = False
                Exit Sub
            End If

            'UPGRADE_WARNING: VB.Val をより完全にエミュレートします。この変換の処理方法にはいくつか異なる点があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"' をクリックしてください。
            RatioA = Val(TextnRatio.Text.Substring(0, SlashPos))  '=4(ﾌﾟﾚﾃな仮定ですのでo-1/2なども可能にするためVal使用)
            '2006.01.18追加---------------------------------------------------
            SlashPos = InStr(SlashPos + 1, TextnRatio.Text, "/")
            'UPGRADE_WARNING: VB.Val をより完全にエミュレートします。この変換の処理方法にはいくつか異なる点があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"' をクリックしてください。
            RatioB = Val(TextnRatio.Text.Substring(SlashPos))
            '----------------------------------------------------------------------------
            If RatioB = 0 Then
                ' A denominator that reads as 0 is refused, so the division below never divides by
                ' zero. Both "4/0" and "4/" land here, since empty text after the slash reads as
                ' 0.
                MsgText = "標準縦横比の値が適切ではありません。"
                MsgBox(MsgText, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "フリー版フォトマスターII Pro")
                FlagTab1 = True
                SSTab1.SelectedIndex = 0
                'OS違い(WinXP以降)のメッセージボックスが閉じられたときにフォーカスが消えないための方策(変数のアドレス指定時にウエイトを挟む)
                With TextnRatio
                    .SelectAll()
                    .Select()
                End With
                FlagTab1 = False
                Exit Sub
            End If
            ' The reparse with InStr is one-based, so starting at SlashPos + 1 finds the same
            ' slash and returns its one-based position. Used as a zero-based Substring start, that
            ' position skips exactly past the slash. Trace for "4/3": IndexOf gives 1, RatioA =
            ' Val("4") = 4, InStr(2, ...) gives 2, Substring(2) is "3", RatioB = 3, and RatioC = 4
            ' / 3, about 1.333.
            RatioC = RatioA / RatioB '=2
        Else
            'UPGRADE_WARNING: VB.Val をより完全にエミュレートします。この変換の処理方法にはいくつか異なる点があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"' をクリックしてください。
            RatioC = Val(TextnRatio.Text)
        End If

        ' Whichever form was typed, the ratio must lie between 0.2 and 6 inclusive. "1/6" gives
        ' about 0.167 and is refused, "6" is accepted, and a plain entry that reads as 0, such as
        ' empty text, is refused here.
        If RatioC < 0.2 Or RatioC > 6 Then
            MsgText = "標準縦横比の値が適切ではありません。"
            MsgBox(MsgText, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "フリー版フォトマスターII Pro")
            FlagTab1 = True
            SSTab1.SelectedIndex = 0
            'OS違い(WinXP以降)のメッセージボックスが閉じられたときにフォーカスが消えないための方策(変数のアドレス指定時にウエイトを挟む)
            With TextnRatio
                .SelectAll()
                .Select()
            End With
            FlagTab1 = False
            Exit Sub
        End If

        ' The minimum display width or height must read as at least 12; empty text reads as 0 and
        ' is refused.
        If Val(TextPhotoMin.Text) < 12 Then
            MsgText = "最小表示幅(高)の値が適切ではありません。"
            MsgBox(MsgText, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "フリー版フォトマスターII Pro")
            FlagTab1 = True
            SSTab1.SelectedIndex = 0
            'OS違い(WinXP以降)のメッセージボックスが閉じられたときにフォーカスが消えないための方策(変数のアドレス指定時にウエイトを挟む)
            With TextPhotoMin
                .SelectAll()
                .Select()
            End With
            FlagTab1 = False
            Exit Sub
        End If

        ' Comment width limits apply only for POSERR 0 or 1. The minimum must be at least 10 and
        ' must not exceed the maximum.
        If POSERR = 0 Or POSERR = 1 Then
            ' Example: minimum 15 with maximum 10 fails here and focus goes to the minimum box;
            ' minimum 8 fails whatever the maximum.
            If Val(TextCommentMinW.Text) < 10 Or Val(TextCommentMinW.Text) > Val(TextCommentMaxW.Text) Then
                MsgText = "コメント欄の最小幅の値が適切ではありません。"
                MsgBox(MsgText, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "フリー版フォトマスターII Pro")
                FlagTab1 = True
                SSTab1.SelectedIndex = 0
                'OS違い(WinXP以降)のメッセージボックスが閉じられたときにフォーカスが消えないための方策(変数のアドレス指定時にウエイトを挟む)
                With TextCommentMinW
                    .SelectAll()
                    .Select()
                End With
                FlagTab1 = False
                Exit Sub
            End If
        End If

        If POSERR = 0 Or POSERR = 1 Then
            ' The maximum width is refused when it is smaller than the minimum, with focus on the
            ' maximum box.
            If Val(TextCommentMaxW.Text) < Val(TextCommentMinW.Text) Then
                MsgText = "コメント欄の最大幅の値が適切ではありません。"
                MsgBox(MsgText, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "フリー版フォトマスターII Pro")
                FlagTab1 = True
                SSTab1.SelectedIndex = 0
                'OS違い(WinXP以降)のメッセージボックスが閉じられたときにフォーカスが消えないための方策(変数のアドレス指定時にウエイトを挟む)
                With TextCommentMaxW
                    .SelectAll()
                    .Select()
                End With
                FlagTab1 = False
                Exit Sub
            End If
        End If

        'UPGRADE_WARNING: VB.Val をより完全にエミュレートします。この変換の処理方法にはいくつか異なる点があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"' をクリックしてください。
        RatioA = Val(TextPhotoMin.Text)
        ' RatioA now holds the minimum photo size as a Single. When it is below 12, the box is
        ' rewritten to "12", the smallest accepted value, before being selected.
        If RatioA < 12 Then
            MsgText = "最小表示幅(高)は12mm以上として下さい。"
            MsgBox(MsgText, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "フリー版フォトマスターII Pro")
            FlagTab1 = True
            SSTab1.SelectedIndex = 0
            'OS違い(WinXP以降)のメッセージボックスが閉じられたときにフォーカスが消えないための方策(変数のアドレス指定時にウエイトを挟む)
            With TextPhotoMin
                .Text = "12"
                .SelectAll()
                .Select()
            End With
            FlagTab1 = False
            Exit Sub
        End If

        ' This applies when the header page settings are in use and its logo is set to show. If
        ' the logo is taller than the header band, the user must choose: let the band grow to the
        ' logo height, or go back and edit the logo.
        If FlagTab(3) = True Then
            If OptHeaderLogoShow.Checked = True Then
                ' Both heights are read with Val, so a logo of "30" against a header of "25"
                ' triggers the question, while equal heights do not.
                If Val(ComboHeaderLogoHeight.Text) > Val(TextH.Text) Then
                    MsgText = "ロゴの高さがヘッダ欄高より大きくなりました。ヘッダ欄高をロゴ高と同じ高さに設定します。よろしいですか？"
                    Dim Answer As MsgBoxResult = MsgBox(MsgText, MsgBoxStyle.YesNo + MsgBoxStyle.Information, "フリー版フォトマスターII Pro")
                    ' Answering No opens the logo page (SSTab1 page 1, SSTab3 page 3) with the
                    ' height combo selected and leaves without saving; FlagTab1 is not raised on
                    ' this path.
                    If Answer = MsgBoxResult.No Then
                        SSTab1.SelectedIndex = 1
                        SSTab3.SelectedIndex = 3
                        With ComboHeaderLogoHeight
                            .SelectAll()
                            .Select()
                        End With
                        Exit Sub
                    End If
                    ' Answering Yes copies the logo height text into TextH. This must happen
                    ' before tmHeadH is stored from TextH further down; otherwise the saved band
                    ' would still be shorter than the logo.
                    TextH.Text = ComboHeaderLogoHeight.Text
                End If
            End If
        End If

        ' Same choice for the footer band and its logo, using SSTab3 page 4. A Yes copies the logo
        ' height into TextF before tmFootH is stored from it.
        If FlagTab(4) = True Then
            If OptFooterLogoShow.Checked = True Then
                If Val(ComboFooterLogoHeight.Text) > Val(TextF.Text) Then
                    MsgText = "ロゴの高さがフッタ欄高より大きくなりました。フッタ欄高をロゴ高と同じ高さに設定します。よろしいですか？"
                    Dim Answer As MsgBoxResult = MsgBox(MsgText, MsgBoxStyle.YesNo + MsgBoxStyle.Information, "フリー版フォトマスターII Pro")
                    If Answer = MsgBoxResult.No Then
                        SSTab1.SelectedIndex = 1
                        SSTab3.SelectedIndex = 4
                        With ComboFooterLogoHeight
                            .SelectAll()
                            .Select()
                        End With
                        Exit Sub
                    End If
                    TextF.Text = ComboFooterLogoHeight.Text
                End If
            End If
        End If

        ' DoOpacity is called with this form only after every check and confirmation has passed,
        ' and just before the record is written.
        cAlbum1.DoOpacity(Me)
        ' Setting m_ReturnDialog to OK tells cDrawPicture the dialog was accepted; the early exits
        ' above never reach this line.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK

        'UPGRADE_WARNING: オブジェクト tmLayoutName() の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        tmLayoutName(POSERR, PosLineDivCount, Pos) = TextLayoutName.Text
        '2007.01.20
        If tmLayoutName(POSERR, PosLineDivCount, Pos).Length > 30 Then
            ' Layout names longer than 30 characters are cut to their first 30, so a 35-character
            ' name keeps characters 0 through 29.
            tmLayoutName(POSERR, PosLineDivCount, Pos) = tmLayoutName(POSERR, PosLineDivCount, Pos).Substring(0, 30)
        End If
        'UPGRADE_WARNING: オブジェクト tmStyle().tmTatenum をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmTatenum = Val(TextTate.Text)
        'UPGRADE_WARNING: オブジェクト tmStyle().tmYokonum をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmYokonum = Val(TextYoko.Text)
        'UPGRADE_WARNING: オブジェクト tmStyle().tmHeadH をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmHeadH = Val(TextH.Text)
        'UPGRADE_WARNING: オブジェクト tmStyle().tmFootH をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmFootH = Val(TextF.Text)
        'UPGRADE_WARNING: オブジェクト tmStyle().tmTitleH をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmTitleH = Val(TextTitleH.Text)
        'UPGRADE_WARNING: オブジェクト tmStyle().tmCommentH をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmCommentH = Val(TextCommentH.Text)
        'UPGRADE_WARNING: オブジェクト tmStyle().tmPPV をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmPPV = Val(TextPPV.Text)
        'UPGRADE_WARNING: オブジェクト tmStyle().tmPPH をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmPPH = Val(TextPPH.Text)
        'UPGRADE_WARNING: オブジェクト tmStyle().tmPCV をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmPCV = Val(TextPCV.Text)
        'UPGRADE_WARNING: オブジェクト tmStyle().tmPCH をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmPCH = Val(TextPCH.Text)
        'UPGRADE_WARNING: オブジェクト tmStyle().tmHPV をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmHPV = Val(TextHPV.Text)
        'UPGRADE_WARNING: オブジェクト tmStyle().tmFPV をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmFPV = Val(TextFPV.Text)
        'UPGRADE_WARNING: オブジェクト tmStyle().tmnRatio をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmnRatio = RatioC
        'UPGRADE_WARNING: オブジェクト tmStyle().tmPhotoMin をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmPhotoMin = Val(TextPhotoMin.Text)
        'UPGRADE_WARNING: オブジェクト tmStyle().tmCommentMinW をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmCommentMinW = Val(TextCommentMinW.Text)
        'UPGRADE_WARNING: オブジェクト tmStyle().tmCommentMaxW をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmCommentMaxW = Val(TextCommentMaxW.Text)
        'UPGRADE_WARNING: オブジェクト tmStyle().tmFlagTitle をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmFlagTitle = emFlagTitle
        'UPGRADE_WARNING: オブジェクト tmStyle().tmFlagComment をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmFlagComment = emFlagComment
        'UPGRADE_WARNING: オブジェクト tmStyle().tmFlagHeader をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmFlagHeader = emFlagHeader
        'UPGRADE_WARNING: オブジェクト tmStyle().tmFlagFooter をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmFlagFooter = emFlagFooter
        'UPGRADE_WARNING: オブジェクト tmStyle().tmMamezuShow をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmMamezuShow = emFlagMamezuShow
        'UPGRADE_WARNING: オブジェクト tmStyle().tmPTV をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmPTV = Val(TextPTV.Text)
        'UPGRADE_WARNING: オブジェクト tmStyle().tmTCV をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmTCV = Val(TextTCV.Text)


        ' The title display choice is stored as the index of the first checked Option1 button, 0
        ' to 2; when none of those three is checked, 3 is stored.
        If Option1(0).Checked = True Then
            'UPGRADE_WARNING: オブジェクト tmStyle().tmTitleShowSelect をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmTitleShowSelect = 0
        ElseIf Option1(1).Checked = True Then
            'UPGRADE_WARNING: オブジェクト tmStyle().tmTitleShowSelect をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmTitleShowSelect = 1
        ElseIf Option1(2).Checked = True Then
            'UPGRADE_WARNING: オブジェクト tmStyle().tmTitleShowSelect をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmTitleShowSelect = 2
        Else
            'UPGRADE_WARNING: オブジェクト tmStyle().tmTitleShowSelect をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmTitleShowSelect = 3
        End If

        'UPGRADE_WARNING: オブジェクト tmStyle().tmCommentShowSelect をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        tmStyle(POSERR, PosLineDivCount, Pos).tmCommentShowSelect = tmCommentShowMultiSelect

        '写真の自動回転の情報を LayoutSetting に渡すために、emFlagPicAutoRotation ワークを使う
        '（本来なら、ここで処理するよりは、LayoutSetting に直接値を入れれば良い）
        LayoutSetting.emFlagPicAutoRotation = CheckAutoRotate.Checked


        ' Title font settings are copied only when FlagTab(1) is set; otherwise only tmFontSize is
        ' refreshed from emTitleFontSize, and every other title font field keeps what the record
        ' already held. Name, alignment and style are stored as raw combo indexes. The size is the
        ' value cDrawPicture.retFontSize returns for the size combo's index.
        If FlagTab(1) = True Then
            'UPGRADE_WARNING: オブジェクト tmStyle().tmTitleFont.tmFontName をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmTitleFont.tmFontName = TFontName.SelectedIndex
            ' Bold is stored as a Boolean: combo index 0 means not bold, and any other index,
            ' including -1 for no selection, means bold.
            If TFontBold.SelectedIndex = 0 Then
                'UPGRADE_WARNING: オブジェクト tmStyle().tmTitleFont.tmFontBold をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                tmStyle(POSERR, PosLineDivCount, Pos).tmTitleFont.tmFontBold = False
            Else
                'UPGRADE_WARNING: オブジェクト tmStyle().tmTitleFont.tmFontBold をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                tmStyle(POSERR, PosLineDivCount, Pos).tmTitleFont.tmFontBold = True
            End If
            'UPGRADE_WARNING: オブジェクト tmStyle().tmTitleFont.tmFontSize をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmTitleFont.tmFontSize = cDrawPicture.retFontSize(TFontSize.SelectedIndex)
            'UPGRADE_WARNING: オブジェクト tmStyle().tmTitleFont.tmFontColor をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmTitleFont.tmFontColor = TFontColorIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmTitleFont.tmAlignH をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmTitleFont.tmAlignH = TAlignH.SelectedIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmTitleFont.tmAlignV をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmTitleFont.tmAlignV = TAlignV.SelectedIndex
            ' Underline follows the same rule: index 0 stores False, anything else True.
            If TULine.SelectedIndex = 0 Then
                'UPGRADE_WARNING: オブジェクト tmStyle().tmTitleFont.tmULine をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                tmStyle(POSERR, PosLineDivCount, Pos).tmTitleFont.tmULine = False
            Else
                'UPGRADE_WARNING: オブジェクト tmStyle().tmTitleFont.tmULine をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                tmStyle(POSERR, PosLineDivCount, Pos).tmTitleFont.tmULine = True
            End If
            'UPGRADE_WARNING: オブジェクト tmStyle().tmTitleFont.tmStyle1 をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmTitleFont.tmStyle1 = TStyle1.SelectedIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmTitleFont.tmStyle2 をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmTitleFont.tmStyle2 = TStyle2.SelectedIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmTitleFont.tmStyleColor をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmTitleFont.tmStyleColor = TStyleColorIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmTitleAutoSize をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmTitleAutoSize = chkTitleAutoSize.Checked

        Else
            'UPGRADE_WARNING: オブジェクト tmStyle().tmTitleFont.tmFontSize をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmTitleFont.tmFontSize = emTitleFontSize
        End If

        ' Comment font, ruled-line and tmMamezuFont style settings are written only when
        ' FlagTab(2) is set; otherwise only the comment font size is reset from emCommentFontSize.
        ' The comment font's vertical alignment is always stored as 0 rather than read from a
        ' combo.
        If FlagTab(2) = True Then
            'UPGRADE_WARNING: オブジェクト tmStyle().tmCommentFont.tmFontName をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmCommentFont.tmFontName = CFontName.SelectedIndex
            If CFontBold.SelectedIndex = 0 Then
                'UPGRADE_WARNING: オブジェクト tmStyle().tmCommentFont.tmFontBold をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                tmStyle(POSERR, PosLineDivCount, Pos).tmCommentFont.tmFontBold = False
            Else
                'UPGRADE_WARNING: オブジェクト tmStyle().tmCommentFont.tmFontBold をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                tmStyle(POSERR, PosLineDivCount, Pos).tmCommentFont.tmFontBold = True
            End If
            'UPGRADE_WARNING: オブジェクト tmStyle().tmCommentFont.tmFontSize をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmCommentFont.tmFontSize = cDrawPicture.retFontSize(CFontSize.SelectedIndex)
            'UPGRADE_WARNING: オブジェクト tmStyle().tmCommentFont.tmFontColor をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmCommentFont.tmFontColor = CFontColorIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmCommentFont.tmAlignH をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmCommentFont.tmAlignH = CAlignH.SelectedIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmCommentFont.tmAlignV をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmCommentFont.tmAlignV = 0
            If CULine.SelectedIndex = 0 Then
                'UPGRADE_WARNING: オブジェクト tmStyle().tmCommentFont.tmULine をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                tmStyle(POSERR, PosLineDivCount, Pos).tmCommentFont.tmULine = False
            Else
                'UPGRADE_WARNING: オブジェクト tmStyle().tmCommentFont.tmULine をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                tmStyle(POSERR, PosLineDivCount, Pos).tmCommentFont.tmULine = True
            End If
            'UPGRADE_WARNING: オブジェクト tmStyle().tmCommentFont.tmStyle1 をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmCommentFont.tmStyle1 = CStyle1.SelectedIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmCommentFont.tmStyle2 をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmCommentFont.tmStyle2 = CStyle2.SelectedIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmCommentFont.tmStyleColor をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmCommentFont.tmStyleColor = CStyleColorIndex
            '20051213-------------------------------------------------------------------------------
            'UPGRADE_WARNING: オブジェクト chkKeisen を厳密型にキャストすることによって、既定のメンバーにアクセスすることができます。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="E64C532F-5EA6-40F8-8A0F-7B99C0EC70C6"' をクリックしてください。
            If chkKeisen.CheckState Then
                ' CheckState is used as a Boolean: Unchecked (0) gives False, and both Checked and
                ' Indeterminate give True. The KStyle2 index is passed either way.
                cAlbum1.SetAllLayoutKeisenShow(True, KStyle2.SelectedIndex)
            Else
                cAlbum1.SetAllLayoutKeisenShow(False, KStyle2.SelectedIndex)
            End If
            'UPGRADE_WARNING: オブジェクト tmStyle().tmMamezuFont.tmStyle1 をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmMamezuFont.tmStyle1 = MStyle1.SelectedIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmMamezuFont.tmStyle2 をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmMamezuFont.tmStyle2 = MStyle2.SelectedIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmMamezuFont.tmStyleColor をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmMamezuFont.tmStyleColor = MStyleColorIndex
            '--------------------------------------------------------------------------------------------------

        Else
            'UPGRADE_WARNING: オブジェクト tmStyle().tmCommentFont.tmFontSize をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmCommentFont.tmFontSize = emCommentFontSize

        End If
        ' Header font and header logo settings are written only when FlagTab(3) is set; otherwise
        ' only the header font size is reset from emHeaderFontSize.
        If FlagTab(3) = True Then
            'UPGRADE_WARNING: オブジェクト tmStyle().tmHeaderFont.tmFontName をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmHeaderFont.tmFontName = HFontName.SelectedIndex
            If HFontBold.SelectedIndex = 0 Then
                'UPGRADE_WARNING: オブジェクト tmStyle().tmHeaderFont.tmFontBold をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                tmStyle(POSERR, PosLineDivCount, Pos).tmHeaderFont.tmFontBold = False
            Else
                'UPGRADE_WARNING: オブジェクト tmStyle().tmHeaderFont.tmFontBold をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                tmStyle(POSERR, PosLineDivCount, Pos).tmHeaderFont.tmFontBold = True
            End If
            'UPGRADE_WARNING: オブジェクト tmStyle().tmHeaderFont.tmFontSize をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmHeaderFont.tmFontSize = cDrawPicture.retFontSize(HFontSize.SelectedIndex)
            'UPGRADE_WARNING: オブジェクト tmStyle().tmHeaderFont.tmFontColor をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmHeaderFont.tmFontColor = HFontColorIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmHeaderFont.tmAlignH をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmHeaderFont.tmAlignH = HAlignH.SelectedIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmHeaderFont.tmAlignV をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmHeaderFont.tmAlignV = HAlignV.SelectedIndex
            If HULine.SelectedIndex = 0 Then
                'UPGRADE_WARNING: オブジェクト tmStyle().tmHeaderFont.tmULine をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                tmStyle(POSERR, PosLineDivCount, Pos).tmHeaderFont.tmULine = False
            Else
                'UPGRADE_WARNING: オブジェクト tmStyle().tmHeaderFont.tmULine をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                tmStyle(POSERR, PosLineDivCount, Pos).tmHeaderFont.tmULine = True
            End If
            'UPGRADE_WARNING: オブジェクト tmStyle().tmHeaderFont.tmStyle1 をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmHeaderFont.tmStyle1 = HStyle1.SelectedIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmHeaderFont.tmStyle2 をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmHeaderFont.tmStyle2 = HStyle2.SelectedIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmHeaderFont.tmStyleColor をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmHeaderFont.tmStyleColor = HStyleColorIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmHeaderLogoinfo.LogoHeight をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmHeaderLogoinfo.LogoHeight = Val(ComboHeaderLogoHeight.Text)
            'UPGRADE_WARNING: オブジェクト tmStyle().tmHeaderLogoinfo.FlagShow をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmHeaderLogoinfo.FlagShow = OptHeaderLogoShow.Checked

            ' tmFlagHeader was already stored from emFlagHeader above, and a shown logo forces it
            ' to True here. This step must stay after that earlier store, or the earlier
            ' assignment would overwrite it.
            If OptHeaderLogoShow.Checked = True Then
                'UPGRADE_WARNING: オブジェクト tmStyle().tmFlagHeader をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                tmStyle(POSERR, PosLineDivCount, Pos).tmFlagHeader = True
            End If

            ' Combo index maps to alignment as 0 left, 1 right, 2 center. Any other index, such as
            ' -1 for no selection, matches no Case and leaves the stored AlignH unchanged.
            Select Case ComboHeaderLogoAlignH.SelectedIndex
                Case 0
                    'UPGRADE_WARNING: オブジェクト tmStyle().tmHeaderLogoinfo.AlignH をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                    tmStyle(POSERR, PosLineDivCount, Pos).tmHeaderLogoinfo.AlignH = mObjectCommon.nAlignH.mm_hLeft
                Case 1
                    'UPGRADE_WARNING: オブジェクト tmStyle().tmHeaderLogoinfo.AlignH をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                    tmStyle(POSERR, PosLineDivCount, Pos).tmHeaderLogoinfo.AlignH = mObjectCommon.nAlignH.mm_hRight
                Case 2
                    'UPGRADE_WARNING: オブジェクト tmStyle().tmHeaderLogoinfo.AlignH をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                    tmStyle(POSERR, PosLineDivCount, Pos).tmHeaderLogoinfo.AlignH = mObjectCommon.nAlignH.mm_Center
            End Select
            ' Vertical mapping is 0 up, 1 down, 2 center; an unmatched index keeps the previous
            ' AlignV.
            Select Case ComboHeaderLogoAlignV.SelectedIndex
                Case 0
                    'UPGRADE_WARNING: オブジェクト tmStyle().tmHeaderLogoinfo.AlignV をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                    tmStyle(POSERR, PosLineDivCount, Pos).tmHeaderLogoinfo.AlignV = mObjectCommon.nAlignV.mm_vUp
                Case 1
                    'UPGRADE_WARNING: オブジェクト tmStyle().tmHeaderLogoinfo.AlignV をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                    tmStyle(POSERR, PosLineDivCount, Pos).tmHeaderLogoinfo.AlignV = mObjectCommon.nAlignV.mm_vDown
                Case 2
                    'UPGRADE_WARNING: オブジェクト tmStyle().tmHeaderLogoinfo.AlignV をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                    tmStyle(POSERR, PosLineDivCount, Pos).tmHeaderLogoinfo.AlignV = mObjectCommon.nAlignV.mm_vCenter
            End Select

        Else
            'UPGRADE_WARNING: オブジェクト tmStyle().tmHeaderFont.tmFontSize をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmHeaderFont.tmFontSize = emHeaderFontSize
        End If

        ' Footer settings mirror the header ones and are written only when FlagTab(4) is set;
        ' otherwise the footer font size is reset from emFooterFontSize.
        If FlagTab(4) = True Then
            'UPGRADE_WARNING: オブジェクト tmStyle().tmFooterFont.tmFontName をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmFooterFont.tmFontName = FFontName.SelectedIndex
            If FFontBold.SelectedIndex = 0 Then
                'UPGRADE_WARNING: オブジェクト tmStyle().tmFooterFont.tmFontBold をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                tmStyle(POSERR, PosLineDivCount, Pos).tmFooterFont.tmFontBold = False
            Else
                'UPGRADE_WARNING: オブジェクト tmStyle().tmFooterFont.tmFontBold をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                tmStyle(POSERR, PosLineDivCount, Pos).tmFooterFont.tmFontBold = True
            End If
            'UPGRADE_WARNING: オブジェクト tmStyle().tmFooterFont.tmFontSize をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmFooterFont.tmFontSize = cDrawPicture.retFontSize(FFontSize.SelectedIndex)
            'UPGRADE_WARNING: オブジェクト tmStyle().tmFooterFont.tmFontColor をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmFooterFont.tmFontColor = FFontColorIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmFooterFont.tmAlignH をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmFooterFont.tmAlignH = FAlignH.SelectedIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmFooterFont.tmAlignV をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmFooterFont.tmAlignV = FAlignV.SelectedIndex
            If FULine.SelectedIndex = 0 Then
                'UPGRADE_WARNING: オブジェクト tmStyle().tmFooterFont.tmULine をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                tmStyle(POSERR, PosLineDivCount, Pos).tmFooterFont.tmULine = False
            Else
                'UPGRADE_WARNING: オブジェクト tmStyle().tmFooterFont.tmULine をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                tmStyle(POSERR, PosLineDivCount, Pos).tmFooterFont.tmULine = True
            End If
            'UPGRADE_WARNING: オブジェクト tmStyle().tmFooterFont.tmStyle1 をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmFooterFont.tmStyle1 = FStyle1.SelectedIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmFooterFont.tmStyle2 をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmFooterFont.tmStyle2 = FStyle2.SelectedIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmFooterFont.tmStyleColor をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmFooterFont.tmStyleColor = FStyleColorIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmFooterLogoinfo.LogoHeight をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmFooterLogoinfo.LogoHeight = Val(ComboFooterLogoHeight.Text)
            'UPGRADE_WARNING: オブジェクト tmStyle().tmFooterLogoinfo.FlagShow をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmFooterLogoinfo.FlagShow = OptFooterLogoShow.Checked

            ' As with the header, a shown footer logo forces tmFlagFooter to True after it was
            ' stored from emFlagFooter.
            If OptFooterLogoShow.Checked = True Then
                'UPGRADE_WARNING: オブジェクト tmStyle().tmFlagFooter をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                tmStyle(POSERR, PosLineDivCount, Pos).tmFlagFooter = True
            End If

            ' Same mapping as the header logo: 0 left, 1 right, 2 center; any other index leaves
            ' AlignH as it was.
            Select Case ComboFooterLogoAlignH.SelectedIndex
                Case 0
                    'UPGRADE_WARNING: オブジェクト tmStyle().tmFooterLogoinfo.AlignH をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                    tmStyle(POSERR, PosLineDivCount, Pos).tmFooterLogoinfo.AlignH = mObjectCommon.nAlignH.mm_hLeft
                Case 1
                    'UPGRADE_WARNING: オブジェクト tmStyle().tmFooterLogoinfo.AlignH をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                    tmStyle(POSERR, PosLineDivCount, Pos).tmFooterLogoinfo.AlignH = mObjectCommon.nAlignH.mm_hRight
                Case 2
                    'UPGRADE_WARNING: オブジェクト tmStyle().tmFooterLogoinfo.AlignH をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                    tmStyle(POSERR, PosLineDivCount, Pos).tmFooterLogoinfo.AlignH = mObjectCommon.nAlignH.mm_Center
            End Select
            ' 0 up, 1 down, 2 center; other indexes leave AlignV unchanged.
            Select Case ComboFooterLogoAlignV.SelectedIndex
                Case 0
                    'UPGRADE_WARNING: オブジェクト tmStyle().tmFooterLogoinfo.AlignV をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                    tmStyle(POSERR, PosLineDivCount, Pos).tmFooterLogoinfo.AlignV = mObjectCommon.nAlignV.mm_vUp
                Case 1
                    'UPGRADE_WARNING: オブジェクト tmStyle().tmFooterLogoinfo.AlignV をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                    tmStyle(POSERR, PosLineDivCount, Pos).tmFooterLogoinfo.AlignV = mObjectCommon.nAlignV.mm_vDown
                Case 2
                    'UPGRADE_WARNING: オブジェクト tmStyle().tmFooterLogoinfo.AlignV をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                    tmStyle(POSERR, PosLineDivCount, Pos).tmFooterLogoinfo.AlignV = mObjectCommon.nAlignV.mm_vCenter
            End Select
        Else
            'UPGRADE_WARNING: オブジェクト tmStyle().tmFooterFont.tmFontSize をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmFooterFont.tmFontSize = emFooterFontSize
        End If


        ' Photo font name, size, style and the margin display switch are written only when
        ' FlagTab(0) is set. Unlike the other pages there is no Else branch, so nothing of the
        ' photo font is refreshed when the flag is off.
        If FlagTab(0) = True Then
            'UPGRADE_WARNING: オブジェクト tmStyle().tmPicFont.tmFontName をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmPicFont.tmFontName = PFontName.SelectedIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmPicFont.tmFontSize をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmPicFont.tmFontSize = cDrawPicture.retFontSize(PFontSize.SelectedIndex)

            'UPGRADE_WARNING: オブジェクト tmStyle().tmPicFont.tmStyle1 をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmPicFont.tmStyle1 = PStyle1.SelectedIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmPicFont.tmStyle2 をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmPicFont.tmStyle2 = PStyle2.SelectedIndex
            'UPGRADE_WARNING: オブジェクト tmStyle().tmPicFont.tmStyleColor をロックできませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            tmStyle(POSERR, PosLineDivCount, Pos).tmPicFont.tmStyleColor = PStyleColorIndex

            '20051011=========================================================================
            'UPGRADE_WARNING: オブジェクト chkYohaku を厳密型にキャストすることによって、既定のメンバーにアクセスすることができます。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="E64C532F-5EA6-40F8-8A0F-7B99C0EC70C6"' をクリックしてください。
            If chkYohaku.CheckState Then
                ' chkYohaku.CheckState converts to Boolean as chkKeisen does: any state other than
                ' Unchecked passes True.
                cAlbum1.SetAllLayoutYohakuShow(True)
            Else
                cAlbum1.SetAllLayoutYohakuShow(False)
            End If
            '====================================================================================================
        End If

        ' FlagCombo is lowered only here, once the record is fully written.
        FlagCombo = False '20080310 note:LayoutEdit の上位の処理と絡んで、見通しの悪い状態に縫った・・・

        ' The paper selection used as the third table index is handed on to LayoutSetting, next to
        ' the auto-rotation flag copied earlier.
        LayoutSetting.emFlagSelectedPaper = emFlagSelectedPaper

        ' The album is marked changed only after the record has been written; the early exits
        ' above never reach this call.
        cAlbum1.SetAlbumDirty()

        ' Closing the form is the last step; every earlier exit leaves the form open so the
        ' selected field can be corrected.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Each color combo handler here works as a toggle. If the color panel is already showing, the
    ''' click only hides it and clears FlagPanelColorShow. Otherwise ColorKind is set to this
    ''' combo's target, so it names the right setting when PanelColorShow runs. This one serves the
    ''' photo style color.
    ''' </summary>
    Private Sub PStyleColor_ComboLButtonDown(ByVal hwnd As Integer) Handles PStyleColor.ComboLButtonDown

        'UPGRADE_WARNING: オブジェクト PanelColorShow の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        If FlagPanelColorShow = True Then
            ' A click while the panel is open closes it rather than retargeting it, even when the
            ' panel was opened from a different combo.
            PanelColor.Visible = False
            FlagPanelColorShow = False
            Exit Sub
        End If
        ' ColorKind must be set before PanelColorShow is called; swapping the two would open the
        ' panel while ColorKind still names the previous target.
        ColorKind = EnumColorKind.mm_PStyleColor

        PanelColorShow()

        Exit Sub
    End Sub

    ''' <summary>
    ''' Title font color combo; same toggle, with ColorKind set to mm_TFontColor before the panel
    ''' opens.
    ''' </summary>
    Private Sub TFontColor_ComboLButtonDown(ByVal hwnd As Integer) Handles TFontColor.ComboLButtonDown
        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
            Exit Sub
        End If
        ColorKind = EnumColorKind.mm_TFontColor

        PanelColorShow()

        Exit Sub
    End Sub

    ''' <summary>
    ''' Title style color combo; same toggle, targeting mm_TStyleColor.
    ''' </summary>
    Private Sub TStyleColor_ComboLButtonDown(ByVal hwnd As Integer) Handles TStyleColor.ComboLButtonDown

        'UPGRADE_WARNING: オブジェクト PanelColorShow の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
            Exit Sub
        End If
        ColorKind = EnumColorKind.mm_TStyleColor

        PanelColorShow()

        Exit Sub
    End Sub

    ''' <summary>
    ''' Comment font color combo; same toggle, targeting mm_CFontColor.
    ''' </summary>
    Private Sub CFontColor_ComboLButtonDown(ByVal hwnd As Integer) Handles CFontColor.ComboLButtonDown
        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
            Exit Sub
        End If
        ColorKind = EnumColorKind.mm_CFontColor

        PanelColorShow()

        Exit Sub
    End Sub

    ''' <summary>
    ''' Comment style color combo; same toggle, targeting mm_CStyleColor.
    ''' </summary>
    Private Sub CStyleColor_ComboLButtonDown(ByVal hwnd As Integer) Handles CStyleColor.ComboLButtonDown
        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
            Exit Sub
        End If
        ColorKind = EnumColorKind.mm_CStyleColor

        PanelColorShow()

        Exit Sub
    End Sub

    ''' <summary>
    ''' Header font color combo; same toggle, targeting mm_HFontColor.
    ''' </summary>
    Private Sub HFontColor_ComboLButtonDown(ByVal hwnd As Integer) Handles HFontColor.ComboLButtonDown
        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
            Exit Sub
        End If
        ColorKind = EnumColorKind.mm_HFontColor

        PanelColorShow()

        Exit Sub
    End Sub

    ''' <summary>
    ''' Header style color combo; same toggle, targeting mm_HStyleColor.
    ''' </summary>
    Private Sub HStyleColor_ComboLButtonDown(ByVal hwnd As Integer) Handles HStyleColor.ComboLButtonDown
        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
            Exit Sub
        End If
        ColorKind = EnumColorKind.mm_HStyleColor

        PanelColorShow()

        Exit Sub
    End Sub
End Class
End Namespace

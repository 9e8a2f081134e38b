' Defines the settings types for the thumbnail rename dialog and previews the replace, delete and
' full-width/half-width operations, and routes toolbar and menu commands to existing buttons.
' VerifyOtherOperation reads emReNameInfo and the selected row indexes in emSelectedIndexArray. It
' writes each proposed name into the second column of the list, or blanks that column when the
' name would not change, and then hands off to CheckVerifiedFileName. Undo and redo send the
' request to DoReName or DoTimeStamp depending on the active tab and the time-stamp option. The
' filter and refresh handlers clear emSATUEIBI, rebuild the list and only then drop the stored
' selection indexes.
Imports System.Text.RegularExpressions
Imports FreePhotomasterPro.NET.cCommonPrivateFuncs

Namespace FreePhotomasterPro.NET
Partial Public Class frmThumbNailRename
    Inherits System.Windows.Forms.Form

    '処理の種類
    Public Enum EnumActionKind
        ''' <summary>
        ''' Undo and redo pass these kinds to DoReName and DoTimeStamp; of these values, only
        ''' mm_Undo and mm_Redo are used in this file.
        ''' </summary>
        mm_Do = 0
        mm_Redo = 1
        mm_Undo = 2
        mm_Reset = 3
        mm_Delete = 4
        mm_TimeStamp = 5
    End Enum

    '名前の変更操作種類
    Private Enum EnumReNameType
        ''' <summary>
        ''' Chooses whether a rename is built from a serial number, a date or a fixed string.
        ''' </summary>
        mm_SeriesNum = 0
        mm_Date = 1
        mm_String = 2
    End Enum

    '日付のタイプ
    Private Enum EnumDateKind
        ''' <summary>
        ''' Selects whether the date comes from the file's last write time or from the shooting-date
        ''' data.
        ''' </summary>
        mm_LastWriteTime = 0
        mm_SATUEIBI = 1
    End Enum

    '操作の種類
    Private Enum EnumOtherOperation
        ''' <summary>
        ''' VerifyOtherOperation has branches for mm_Replace, mm_Delete and mm_ZenkakuHankaku; for
        ''' mm_TimeStamp it changes no column but still calls CheckVerifiedFileName.
        ''' </summary>
        mm_Replace = 0
        mm_Delete = 1
        mm_ZenkakuHankaku = 2
        mm_TimeStamp = 3
    End Enum

    '全角半角変換
    Private Enum EnumZenkakuHankaku
        ''' <summary>
        ''' The first two values convert only matched runs of full-width digits or letters through a
        ''' regex, while the last two convert the whole base name with StrConv.
        ''' </summary>
        mm_ZenkakuNumberToHankaku = 0
        mm_ZenkakuAlphabetToHankaku = 1
        mm_ZenkakuToHankaku = 2
        mm_HankakuToZenkaku = 3
    End Enum

    Public Enum EnumRegRead
        MM_Reg = 0
        MM_Read = 1
        MM_None = 2
    End Enum

    ''' <summary>
    ''' Holds every rename setting in one value; VerifyOtherOperation reads the other-operation
    ''' fields through the form's emReNameInfo.
    ''' </summary>
    Private Structure ReNameInfo
        Public ReNameType As EnumReNameType
        Public SeriesNumFormatIndex As Integer
        Public SeriesFirstNo As Integer
        Public SeriesNumDigitIndex As Integer       '何桁のデータにするか
        Public SeriesNumString As String            '現在のシリアルナンバー
        Public DateFormatIndex As Integer
        Public DatePosIndex As Integer
        Public DateType As EnumDateKind
        Public AddString As String
        Public AddStringPosIndex As Integer
        Public FlagAddConnectingString As Boolean
        Public AddConnectingStringIndex As Integer
        Public FlagSameExt As Boolean
        Public FlagSameJPGExt As Boolean
        Public SameJPGExtIndex As Integer
        Public FlagSameBMPExt As Boolean
        Public SameBMPExtIndex As Integer
        Public FlagSameTIFExt As Boolean
        Public SameTIFExtIndex As Integer
        Public FlagSamePNGExt As Boolean
        Public SamePNGExtIndex As Integer
        Public FlagSameGIFExt As Boolean
        Public SameGIFExtIndex As Integer

        Public OtherOperation As EnumOtherOperation
        Public SearchString As String
        Public ReplaceString As String
        ''' <summary>
        ''' DeleteOptionIndex 0 cuts from the start of the base name and 1 cuts from the end; any
        ''' other value leaves the preview column untouched.
        ''' </summary>
        Public DeleteOptionIndex As Integer
        ''' <summary>
        ''' DeleteLengthIndex is zero-based: the preview deletes DeleteLengthIndex + 1 characters.
        ''' </summary>
        Public DeleteLengthIndex As Integer
        Public ZenkakuHankakuOption As EnumZenkakuHankaku

    End Structure

    ''' <summary>
    ''' その他の操作（置換、削除、全角半角変換）が実行後に変更可能かどうかを調査し名前が実際に変更されるファイルの数を表示する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub VerifyOtherOperation()
        Dim strNewFileName As String    '新しいファイル名
        Dim strOldFileName As String    '古いファイル名
        Dim strExt As String            '拡張子
        Dim strBaseName As String       '拡張子を除いたファイル名
        Dim i As Integer
        Dim j As Integer
        Dim m As Integer
        Dim n As Integer
        Dim lPos As Integer
        Dim lenDelete As Integer
        Dim strSearchString As String
        Dim strReplaceString As String

        strNewFileName = String.Empty

        ' When the reported upper bound is -1 there is no selection, so the method returns before
        ' sorting, previewing or calling CheckVerifiedFileName.
        If cDrawPicture.GetUbound(emSelectedIndexArray, 0) = -1 Then
            Exit Sub
        End If

        '配列を昇順にソート
        Array.Sort(emSelectedIndexArray)

        ' The index array was sorted in place just before this, so rows are visited in ascending
        ' order and the array keeps that order for later users.
        With emReNameInfo

            Select Case .OtherOperation
                Case EnumOtherOperation.mm_Replace      '文字列を置換する場合
                    strSearchString = .SearchString
                    strReplaceString = .ReplaceString

                    With ListView1
                        For i = 0 To cDrawPicture.GetUbound(emSelectedIndexArray, 0)
                            strOldFileName = .Items(emSelectedIndexArray(i)).Text

                            ' The extension is split off so a replacement can never alter it; only
                            ' the base name is searched, and the extension is re-added through
                            ' GetstrExt.
                            strBaseName = System.IO.Path.GetFileNameWithoutExtension(strOldFileName)
                            strExt = System.IO.Path.GetExtension(strOldFileName)

                            '文字列の置換
                            strNewFileName = Replace(strBaseName, strSearchString, strReplaceString) & GetstrExt(strExt)

                            ' A blank second column marks a row whose name would not change, so
                            ' only real renames keep a proposed name.
                            If .Items(emSelectedIndexArray(i)).Text <> strNewFileName Then
                                .Items(emSelectedIndexArray(i)).SubItems(1).Text = strNewFileName
                            Else
                                .Items(emSelectedIndexArray(i)).SubItems(1).Text = String.Empty
                            End If
                        Next
                    End With

                Case EnumOtherOperation.mm_Delete
                    ' Example: DeleteLengthIndex 2 gives lenDelete 3.
                    lenDelete = .DeleteLengthIndex + 1
                    Select Case .DeleteOptionIndex
                        Case 0      '最初からの場合
                            With ListView1
                                For i = 0 To cDrawPicture.GetUbound(emSelectedIndexArray, 0)
                                    strOldFileName = .Items(emSelectedIndexArray(i)).Text

                                    strBaseName = System.IO.Path.GetFileNameWithoutExtension(strOldFileName)
                                    strExt = System.IO.Path.GetExtension(strOldFileName)

                                    ' The cut happens only when the base name is strictly longer
                                    ' than lenDelete, so a name is never reduced to nothing;
                                    ' "IMG001" with 3 becomes "001", while "abc" stays as it is
                                    ' and its column is blanked.
                                    If strBaseName.Length > lenDelete Then
                                        strNewFileName = strBaseName.Substring(lenDelete) & GetstrExt(strExt)
                                    Else
                                        strNewFileName = strBaseName & GetstrExt(strExt)
                                    End If

                                    If .Items(emSelectedIndexArray(i)).Text <> strNewFileName Then
                                        .Items(emSelectedIndexArray(i)).SubItems(1).Text = strNewFileName
                                    Else
                                        .Items(emSelectedIndexArray(i)).SubItems(1).Text = String.Empty
                                    End If
                                Next
                            End With

                        ' Cutting from the end keeps the first Length - lenDelete characters;
                        ' "IMG001" with lenDelete 3 becomes "IMG".
                        Case 1      '最後からの場合
                            With ListView1
                                For i = 0 To cDrawPicture.GetUbound(emSelectedIndexArray, 0)
                                    strOldFileName = .Items(emSelectedIndexArray(i)).Text

                                    strBaseName = System.IO.Path.GetFileNameWithoutExtension(strOldFileName)
                                    strExt = System.IO.Path.GetExtension(strOldFileName)

                                    If strBaseName.Length > lenDelete Then
                                        strNewFileName = strBaseName.Substring(0, strBaseName.Length - lenDelete) & GetstrExt(strExt)
                                    Else
                                        strNewFileName = strBaseName & GetstrExt(strExt)
                                    End If

                                    If .Items(emSelectedIndexArray(i)).Text <> strNewFileName Then
                                        .Items(emSelectedIndexArray(i)).SubItems(1).Text = strNewFileName
                                    Else
                                        .Items(emSelectedIndexArray(i)).SubItems(1).Text = String.Empty
                                    End If
                                Next
                            End With


                    End Select

                Case EnumOtherOperation.mm_ZenkakuHankaku       '全角半角変換
                    ' regEx1 stays Nothing for the two whole-name conversions, which is harmless
                    ' because only the regex options below use it.
                    Dim regEx1 As Regex = Nothing

                    Select Case .ZenkakuHankakuOption
                        Case EnumZenkakuHankaku.mm_ZenkakuNumberToHankaku
                                                '全角数字を半角数字に変換する場合
                            'ファイル名に含まれる全角数字を抽出する
                            regEx1 = New Regex("[０-９]+")

                        Case EnumZenkakuHankaku.mm_ZenkakuAlphabetToHankaku
                                                '全角アルファベットを半角アルファベットに変換する場合
                            'ファイル名に含まれる全角アルファベットを抽出する
                            regEx1 = New Regex("[Ａ-Ｚａ-ｚ]+")

                    End Select

                    With ListView1
                        For i = 0 To cDrawPicture.GetUbound(emSelectedIndexArray, 0)
                            strOldFileName = .Items(emSelectedIndexArray(i)).Text

                            strBaseName = System.IO.Path.GetFileNameWithoutExtension(strOldFileName)
                            strExt = System.IO.Path.GetExtension(strOldFileName)

                            ' For the regex options each matched run is narrowed by myReplacer
                            ' while everything else is kept; with the digit option "ＩＭＧ１２" becomes
                            ' "ＩＭＧ12".
                            Select Case emReNameInfo.ZenkakuHankakuOption
                                Case EnumZenkakuHankaku.mm_ZenkakuNumberToHankaku,
                                    EnumZenkakuHankaku.mm_ZenkakuAlphabetToHankaku
                                    strNewFileName = regEx1.Replace(strBaseName, AddressOf myReplacer) & GetstrExt(strExt)

                                ' VbStrConv.Narrow converts every full-width character in the base
                                ' name, including katakana, not only digits and letters.
                                Case EnumZenkakuHankaku.mm_ZenkakuToHankaku
                                    '全角を半角に変換する場合
                                    strNewFileName = StrConv(strBaseName, VbStrConv.Narrow) & GetstrExt(strExt)

                                Case EnumZenkakuHankaku.mm_HankakuToZenkaku
                                    '半角を全角に変換する場合
                                    strNewFileName = StrConv(strBaseName, VbStrConv.Wide) & GetstrExt(strExt)

                            End Select

                            If .Items(emSelectedIndexArray(i)).Text <> strNewFileName Then
                                .Items(emSelectedIndexArray(i)).SubItems(1).Text = strNewFileName
                            Else
                                .Items(emSelectedIndexArray(i)).SubItems(1).Text = String.Empty
                            End If
                        Next
                    End With

            End Select
        End With

        ' This runs once, after every selected row's column has been set, so it sees the complete
        ' preview.
        CheckVerifiedFileName()
    End Sub

    '正規表現による全角数字および全角アルファベットを半角に変換する
    Private Function myReplacer(ByVal m As Match) As String
        ' Used as the MatchEvaluator for regEx1, so it receives only text already matched as
        ' full-width digits or letters.
        Return StrConv(m.Value, VbStrConv.Narrow)
    End Function

    '操作の実行（アンドゥ）
    Private Sub アンドウToolStripButton1_Click(sender As Object, e As EventArgs) Handles アンドウToolStripButton1.Click
        ' And binds tighter than Or, so renaming is undone on tab 0, or on tab 1 with OptTimeStamp
        ' unchecked; tab 1 with OptTimeStamp checked, or any other tab, goes to DoTimeStamp.
        If TabControl1.SelectedIndex = 0 Or TabControl1.SelectedIndex = 1 And OptTimeStamp.Checked = False Then
            If DoReName(EnumActionKind.mm_Undo) = False Then
                Exit Sub
            End If
        Else
            ' On a False result the handler returns before the buttons below are toggled, so the
            ' undo/redo state stays as it was.
            If DoTimeStamp(EnumActionKind.mm_Undo) = False Then
                Exit Sub
            End If
        End If

        アンドウToolStripButton1.Enabled = False
        アンドウToolStripMenuItem.Enabled = False
        リドウToolStripButton1.Enabled = True
        リドウToolStripMenuItem.Enabled = True
    End Sub

    '操作の実行（リドゥー）
    Private Sub リドウToolStripButton1_Click(sender As Object, e As EventArgs) Handles リドウToolStripButton1.Click
        ' Uses the same routing as undo; on success undo becomes available and redo is disabled
        ' again, so the two alternate one step at a time.
        If TabControl1.SelectedIndex = 0 Or TabControl1.SelectedIndex = 1 And OptTimeStamp.Checked = False Then
            If DoReName(EnumActionKind.mm_Redo) = False Then
                Exit Sub
            End If
        Else
            If DoTimeStamp(EnumActionKind.mm_Redo) = False Then
                Exit Sub
            End If
        End If

        アンドウToolStripButton1.Enabled = True
        アンドウToolStripMenuItem.Enabled = True
        リドウToolStripButton1.Enabled = False
        リドウToolStripMenuItem.Enabled = False
    End Sub

    ''' <summary>
    ''' The menu items forward to the toolbar buttons so that the routing and enable toggling exist
    ''' only in the button handlers.
    ''' </summary>
    Private Sub アンドウToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles アンドウToolStripMenuItem.Click
        アンドウToolStripButton1.PerformClick()
    End Sub

    Private Sub リドウToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles リドウToolStripMenuItem.Click
        リドウToolStripButton1.PerformClick()
    End Sub

    Private Sub 実行ToolStripButton1_Click(sender As Object, e As EventArgs) Handles 実行ToolStripButton1.Click
        btnAction.PerformClick()
    End Sub

    Private Sub 全ファイル名をリセットするToolStripButton1_Click(sender As Object, e As EventArgs) Handles 全ファイル名をリセットするToolStripButton1.Click
        btnAllFileNameReset.PerformClick()
    End Sub

    Private Sub リネーム実行ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles リネーム実行ToolStripMenuItem.Click
        btnAction.PerformClick()
    End Sub

    Private Sub 閉じるCToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 閉じるCToolStripMenuItem.Click
        btnClose.PerformClick()
    End Sub

    Private Sub 全ファイル名をリセットするToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 全ファイル名をリセットするToolStripMenuItem.Click
        btnAllFileNameReset.PerformClick()
    End Sub

    ''' <summary>
    ''' The selection indexes are cleared after the list is rebuilt because they are row positions,
    ''' which VerifyOtherOperation uses to index ListView1.Items.
    ''' </summary>
    Private Sub btnThumbNailRefresh_Click(sender As System.Object, e As System.EventArgs) Handles btnThumbNailRefresh.Click
        '撮影日情報二次元配列の初期化
        emSATUEIBI = Nothing

        '一覧表示更新
        ListViewRefresh()

        'チェック配列初期化
        emSelectedIndexArray = Nothing
    End Sub

    Private Sub mnuThumbNailRefresh_Click(sender As Object, e As EventArgs) Handles mnuThumbNailRefresh.Click
        btnThumbNailRefresh.PerformClick()
    End Sub

    ''' <summary>
    ''' コンボボックスのインデックス値を返す
    ''' </summary>
    ''' <param name="nYear"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetYearIndex(ByVal nYear As Integer) As Integer
        ' The year combo starts at 2000, so 2024 gives index 24.
        GetYearIndex = nYear - 2000
    End Function

    ''' <summary>
    ''' 現在の日時に設定する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btnNow_Click(sender As System.Object, e As System.EventArgs) Handles btnNow.Click
        ' SetNow supplies nYear through nSecond; the month and day lists start at 1, so March 5
        ' selects indexes 2 and 4, while hour, minute and second start at 0 and are used directly.
        SetNow()
        ComboYear.SelectedIndex = GetYearIndex(nYear)
        ComboMonth.SelectedIndex = nMonth - 1
        ComboDay.SelectedIndex = nDay - 1
        ComboHour.SelectedIndex = nHour
        ComboMinute.SelectedIndex = nMinute
        ComboSecond.SelectedIndex = nSecond
    End Sub

    ''' <summary>
    ''' 現在選択されている画像を表示する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub 画像表示ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 画像表示ToolStripMenuItem.Click
        ' An empty selection name means there is nothing to open.
        If emSelectedFileName = String.Empty Then
            Exit Sub
        End If

        ' Picture files open in the modal ImageView, and ImageViewClose runs after the dialog
        ' returns; any exception from it is ignored.
        If IsPicFile(emSelectedFileName) Then
            'ウィンドウ表示イベント発生
            Call ImageView.ShowDialog()
            Try
                Call cAlbum1.ImageViewClose()
            Catch
            End Try
        Else
            '普通にシェルで開く
            Dim p As New Process
            ' The full path is built by plain concatenation, so mstrPath must already end with a
            ' separator; failures to start the process are ignored.
            Try
                With p.StartInfo

                    .FileName = cDrawPicture.mstrPath & emSelectedFileName
                End With
                p.Start()
            Catch
            End Try
        End If
    End Sub

    Private Sub 一番上に移動PToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 一番上に移動PToolStripMenuItem.Click
        btnTop.PerformClick()
    End Sub

    Private Sub 一つ上に移動UToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 一つ上に移動UToolStripMenuItem.Click
        btnUp.PerformClick()
    End Sub

    Private Sub 一つ下に移動DToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 一つ下に移動DToolStripMenuItem.Click
        btnDown.PerformClick()
    End Sub

    Private Sub 一番下に移動BToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 一番下に移動BToolStripMenuItem.Click
        btnBottom.PerformClick()
    End Sub

    Private Sub 削除DToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 削除DToolStripMenuItem.Click
        btnDelete.PerformClick()
    End Sub


    Private Sub mnuAllSelect_Click(sender As Object, e As EventArgs) Handles mnuAllSelect.Click
        btnAllSelect.PerformClick()
    End Sub

    Private Sub mnuAllReset_Click(sender As Object, e As EventArgs) Handles mnuAllReset.Click
        btnAllReset.PerformClick()
    End Sub

    Private Sub btnFilter_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnFilter.Paint
        Dim ic As Icon = My.Resources.Filter
        ' Centers the icon; with a 41-pixel client width and a 16-pixel icon, (41 - 16) / 2 =
        ' 12.5, which CInt rounds to even, giving 12.
        Dim x As Integer = CInt((CType(sender, Button).ClientRectangle.Width - ic.Width) / 2)
        Dim y As Integer = CInt((CType(sender, Button).ClientRectangle.Height - ic.Height) / 2)
        e.Graphics.DrawIcon(ic, x, y)
    End Sub

    Private Sub btnFilter_Click(sender As Object, e As EventArgs) Handles btnFilter.Click
        ' An empty box resets the filter to show every file; otherwise the typed text becomes
        ' emFilter before the list is rebuilt.
        If txtFilter.Text = String.Empty Then
            '何もテキストが入力されていない場合、フィルターをリセットし全てを表示する
            ResetFilter()
        Else
            'テキストが入力されている場合
            '文字列をフィルターとする
            emFilter = txtFilter.Text
        End If

        '撮影日情報二次元配列の初期化
        emSATUEIBI = Nothing

        '一覧表示更新
        ListViewRefresh()

        'チェック配列初期化
        emSelectedIndexArray = Nothing

        '選択中件数更新
        StatusStripRefresh()
    End Sub

    ''' <summary>
    ''' After ResetFilter, the text box is reloaded from emFilter so that it shows whatever filter
    ''' value the reset left.
    ''' </summary>
    Private Sub btnFilterReset_Click(sender As Object, e As EventArgs) Handles btnFilterReset.Click
        'フィルタをリセット
        ResetFilter()
        'テキストボックスに表示されているフィルター文字列は元に戻す
        txtFilter.Text = emFilter

        '撮影日情報二次元配列の初期化
        emSATUEIBI = Nothing

        '一覧表示更新
        ListViewRefresh()

        'チェック配列初期化
        emSelectedIndexArray = Nothing

        '選択中件数更新
        StatusStripRefresh()

    End Sub

    Private Sub フィルターリセットFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles フィルターリセットFToolStripMenuItem.Click
        btnFilterReset.PerformClick()
    End Sub


    Private Sub txtFilter_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFilter.KeyPress
        Select Case e.KeyChar
            ' Setting Handled stops the Enter character from reaching the text box; an empty box
            ' ignores Enter, unlike the button, which resets the filter on empty text.
            Case ChrW(Keys.Return)
                e.Handled = True
                '空文字列でない場合
                If DirectCast(sender, TextBox).Text <> String.Empty Then
                    btnFilter.PerformClick()
                End If
        End Select
    End Sub

    Private Sub CheckExcludePicReName_CheckedChanged(sender As Object, e As EventArgs) Handles CheckExcludePicReName.CheckedChanged
        '画像ファイルは名前の変更を行わない（Exif等の情報が失われることに対する警告）のチェックボックスの値を取得しフラグに設定する
        If FlagFormShown = False Then Exit Sub
        ' Together with the FlagFormShown check, this ignores changes made before the form is
        ' shown, while values are being set by code, or while an operation is running.
        If FlagNoInput = True Then Exit Sub
        If emFlagBusy = True Then Exit Sub

        '画像ファイルは名前の変更を行わないのチェックボックス
        cPublicVar.m_FlagExcludePicReName = DirectCast(sender, CheckBox).Checked
        'チェックボックス操作された場合 実際に名前の入れ替えチェック要素並び替え操作を行う
        ListViewRefresh()
    End Sub

    Private Sub frmThumbNailRename_ResizeBegin(sender As Object, e As EventArgs) Handles Me.ResizeBegin

    End Sub

    Private Sub frmThumbNailRename_Leave(sender As Object, e As EventArgs) Handles Me.Leave

    End Sub
End Class
End Namespace

' Shows an editor with twenty numbered text boxes for the row item list held in
' frmBKStyleEdit.emRowItemList. CreateSetting builds the boxes and labels at load time and sizes
' the form to fit them. Pressing btnClose, or Enter in any box, copies the texts back, asks
' frmBKStyleEdit to reformat and ends the dialog with OK. On FormClosed, DeleteSetting detaches
' the key handlers and disposes every control that was created.
Option Explicit On
Namespace FreePhotomasterPro.NET
Public Class frmBKItemListEdit
    ''' <summary>
    ''' Fixed arrays of 20 controls, indexes 0 to 19, created at load and disposed on close.
    ''' </summary>
    Dim TextItem(19) As TextBox
    Dim LabelItem(19) As Label

    Private Sub CreateSetting()
        '***************************************************************
        ' 機能      : 項目編集
        ' ------------------------------------------------------------ '
        ' 機能説明  : 0 TextBox、Labelの作成
        ' ------------------------------------------------------------ '
        ' 履歴        : 1. 新規作成
        '***************************************************************
        Dim countM As Integer      '　カウンタ用
        ' Both scale factors stay 1, so every size and offset below is used unscaled.
        Dim ratiboX As Single = 1       'DPI比によるXサイズ/Location変換率
        Dim ratiboY As Single = 1       'DPI比によるYサイズ/Location変換率

        'TextBox&Labelの作成、座標変更、プロパティ変更、Formへの追加

        For countM = 0 To cDrawPicture.GetUbound(TextItem, 0)
            TextItem(countM) = New TextBox

            With TextItem(countM)
                .Parent = Me
                .Width = CInt(120 * ratiboX)
                ' Rows stack downward from 40 pixels below the client top, each one box height
                ' plus 3 apart. With a box height of 20, row 2 sits at 40 + 2 × 23 = 86.
                .Location = New System.Drawing.Point(CInt(Me.ClientRectangle.Left + 50 * ratiboX), CInt(Me.ClientRectangle.Top + 40 * ratiboY + countM * (.Height + 3)))
                ' Expects emRowItemList to hold at least as many entries as TextItem.
                .Text = frmBKStyleEdit.emRowItemList(countM)
                .Visible = True
                .Refresh()
            End With

            '新しく作ったTextBoxにイベントを追加
            AddHandler TextItem(countM).KeyPress, AddressOf TextItem_KeyPress

            'Labelの作成
            LabelItem(countM) = New Label

            With LabelItem(countM)
                .Parent = Me
                .AutoSize = False
                .Width = CInt(30 * ratiboX)
                .Height = CInt(19 * ratiboY)
                ' Each label sits 3 pixels left of its box, on the same top, and shows the 1-based
                ' row number right-aligned.
                .Location = New System.Drawing.Point(TextItem(countM).Left - .Width - 3, TextItem(countM).Top)
                .Text = (countM + 1).ToString
                .TextAlign = System.Drawing.ContentAlignment.MiddleRight
                .Visible = True
                .Refresh()
            End With
        Next countM

        'Formの大きさを変更
        Me.Size = New System.Drawing.Size(Me.Width, CInt(TextItem(19).Top + TextItem(19).Height + 50 * ratiboY))
        ' The form height reaches 50 pixels past the last box. That height is set first because
        ' btnClose's position, 10 pixels above the client bottom, depends on the new client
        ' height.
        btnClose.Top = CInt(Me.ClientRectangle.Height - btnClose.Height - 10 * ratiboY)
    End Sub

    Private Sub DeleteSetting()
        'Eventを上位コントロールにて一括解除し、新たに作ったTextBox&Labelを添え字に基づき、削除する
        Dim countM As Integer

        ' Handlers are removed before Dispose, and each slot is set to Nothing so later code can
        ' tell that the control is gone.
        For countM = 0 To cDrawPicture.GetUbound(TextItem, 0)
            '新しく作ったTextBoxにイベントを削除
            RemoveHandler TextItem(countM).KeyPress, AddressOf TextItem_KeyPress

            TextItem(countM).Dispose()  '追加したオブジェクトの解放
            TextItem(countM) = Nothing
            LabelItem(countM).Dispose() '追加したオブジェクトの解放
            LabelItem(countM) = Nothing
        Next

    End Sub

    Private Sub frmItemListEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        DeleteSetting()
    End Sub

    Private Sub frmItemListEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' DoOpacity runs on every close path, including after btnClose_Click has already called
        ' it.
        cAlbum1.DoOpacity(Me)
    End Sub

    Private Sub frmItemListEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'CreateSettingをコールする

        'アニメーション関連
        Me.Opacity = 100

        ' The controls are created in Load, before the form is first shown.
        Call CreateSetting()

    End Sub

    Private Sub frmItemListEdit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Refresh()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) _
                               Handles btnClose.Click
        '****************************************************************
        ' 機能      : 書き込んだ値をLookupTableに移す
        ' 返り値    : 無し
        '****************************************************************
        Dim countM As Integer

        'アニメーション 関連
        cAlbum1.DoOpacity(Me)

        '**************************************************************
        '0. emRowItemListに書き込んだ値を入れる
        '**************************************************************

        '0 emRowItemListに値を転送
        For countM = 0 To cDrawPicture.GetUbound(frmBKStyleEdit.emRowItemList, 0)
            ' The loop bounds come from emRowItemList. Boxes already set to Nothing are skipped,
            ' and their entries stay unchanged.
            If Not TextItem(countM) Is Nothing Then
                frmBKStyleEdit.emRowItemList(countM) = TextItem(countM).Text
            End If

        Next

        ' The list is fully updated before ControlFormatting runs on frmBKStyleEdit.
        frmBKStyleEdit.ControlFormatting()
        ' Closed by its result, as 黒板スタイル's 適用 (Mono refuses Close() while another modal
        ' window holds the input focus).
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub TextItem_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        '***************************************************************
        ' 機能      : 全TextBoxで改行が押された時にbtnCloseをクリックし
        '           : 入力値を確定する
        ' 返り値    : 無し
        '***************************************************************
        Select Case e.KeyChar
            ' ChrW(Keys.Return) is the carriage return character, so Enter in any box commits
            ' through btnClose. Handled stops the box from processing the key any further.
            Case ChrW(Keys.Return)
                btnClose.PerformClick()

                e.Handled = True
        End Select
    End Sub
End Class
End Namespace

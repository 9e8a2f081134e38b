' Runs a dialog that edits a copy of one board style taken from frmBKStyle: seven rows, each with
' a layout code from A1 to D3 and two item strings, plus a scaled preview. Load copies the style
' and the row item list, builds the control arrays, wires their handlers and creates GDI bitmaps
' for the owner-drawn layout combos. Shown fills the combos. Until OK, edits go only into
' emBKBoardStyleInfo and emRowItemList. The handlers skip their work while FlagCombo or FlagText
' is True, so changes the code makes itself are not stored back. OK checks the layout first and
' then writes the copy back to frmBKStyle.
Option Explicit On

Imports System.Runtime.InteropServices
Imports FreePhotomasterPro.NET.cAPIFunctions
Imports FreePhotomasterPro.NET.cPublicVar

Namespace FreePhotomasterPro.NET
Partial Public Class frmBKStyleEdit
    Inherits System.Windows.Forms.Form

#Region "フォームイベント"

    Private Sub frmBKStyleEdit_FormClosed( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Resets the edited copy of the style. This structure is discarded on close unless OK has
        ' already written it back.
        emBKBoardStyleInfo = Nothing

        Call ControlHandlerDispose()

        ' The handles came from GetHbitmap, and the caller must free them with DeleteObject. Each
        ' slot is set to zero after it is freed, so a slot that is zero, or that this loop reaches
        ' again, is skipped and never deleted twice.
        For WK_Index As Integer = 0 To GetUbound(hBitmap, 0)
            If hBitmap(WK_Index) <> 0 Then
                Call DeleteObject(hBitmap(WK_Index))
                hBitmap(WK_Index) = 0
            End If
        Next

    End Sub

    Private Sub frmBKStyleEdit_FormClosing( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Call cAlbum1.DoOpacity(Me)

    End Sub

    Private Sub frmBKStyleEdit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
    End Sub

    Private Sub frmBKStyleEdit_Load( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles MyBase.Load

        Opacity = 100
        ' Starts as Cancel, so any close that does not pass through btnOK_Click reports a cancel.
        m_ReturnDialog = Windows.Forms.DialogResult.Cancel

        FlagCombo = False
        FlagText = False
        FlagCheck = False

        FlagFormShown = False
        FlagPanelBrushShow = False
        FlagPaint = True

        ' The order matters. The bitmaps must exist before any combo item is drawn, and
        ' CopyBKBoardStyleInfo must run before PicPreviewArrange and the style name, because both
        ' read emBKBoardStyleInfo.
        Call lblBrushLoad()
        Call ControlSetting()
        Call GetStyleBitmapHandle()

        ' Gives this form its own array with the same upper bound as the parent's, then copies it
        ' element by element. Editing here leaves frmBKStyle's list unchanged until OK copies it
        ' back.
        ReDim Preserve emRowItemList(GetUbound(frmBKStyle.emRowItemList, 0))
        For i As Integer = 0 To GetUbound(emRowItemList, 0)
            emRowItemList(i) = frmBKStyle.emRowItemList(i)
        Next

        emBKBoardObject = New cBKBoard
        Call CopyBKBoardStyleInfo()
        Call PicPreviewArrange()

        txtStyleName.Text = emBKBoardStyleInfo.tmStyleName
        txtStyleName.Refresh()


    End Sub

    ''' <summary>
    ''' Sizes the preview picture to the board's aspect ratio inside a 200x150 area. It then centres
    ''' that area in GroupBox1, moves it 15 pixels right, and places Label35 centred 10 pixels under
    ''' the picture.
    ''' </summary>
    Private Sub PicPreviewArrange()

        Dim BoardH As Integer
        Dim BoardW As Integer

        ' Board width in millimetres times CMillToPixelX gives pixels. The height is that width
        ' times the ratio for the selected ratio index.
        BoardW = CInt(mBKBoard.GetBKBoardWidth(emBKBoardStyleInfo.tmBKBoardStyle.tmWidthIndex) * CMillToPixelX)
        BoardH = CInt(BoardW * mBKBoard.GetBKBoardRatio(emBKBoardStyleInfo.tmBKBoardStyle.tmRatioIndex))

        Dim h As Integer
        Dim pL As Integer
        Dim pt As Integer
        Dim pW As Integer

        Call PicPreviewRect(pL, pW, pt, h, BoardW, BoardH, 150, 200)

        pL = pL + 15
        PicPreview.SetBounds( _
        CInt(((GroupBox1.Width - 200) / 2) + pL), _
         CInt(((GroupBox1.Height - 150) / 2) + pt), pW, h)

        Call mBKBoard.SetBKTransparentImage(PicPreview, emBKBoardStyleInfo.tmBKBoardStyle.tmBackColorIndex)
        Label35.Location = New System.Drawing.Point( _
            CInt((PicPreview.Left + ((PicPreview.Width - Label35.Width) / 2))), _
            PicPreview.Top + PicPreview.Height + 10)
    End Sub

    ''' <summary>
    ''' Fits a bW x bH box into PicW x PicH and returns the left, top, width and height through the
    ''' ByRef arguments. It first tries full height. Example with a 300x200 board in 200x150: pW =
    ''' 300*150/200 = 225, so pL = CInt(-12.5) = -12. That falls into the fallback, which gives pW =
    ''' 200, pH = CInt(133.33) = 133, pL = 0 and pt = CInt(8.5) = 8. CInt rounds halves to even.
    ''' </summary>
    Private Sub PicPreviewRect( _
        ByRef pL As Integer, _
        ByRef pW As Integer, _
        ByRef pt As Integer, _
        ByRef pH As Integer, _
        ByRef bW As Integer, _
        ByRef bH As Integer, _
        ByVal PicH As Integer, _
        ByVal PicW As Integer)

        pH = PicH
        pW = CInt((bW * pH) / bH)
        pL = CInt((PicW - pW) / 2)
        pt = 0

        ' pL is an Integer, so this test is really pL <= 0. It means the full-height width does
        ' not fit, so the fit switches to full width and centres the picture vertically.
        If pL < 0.1 Then
            pW = PicW
            pH = CInt((bH * pW) / bW)
            pL = 0
            pt = CInt((PicH - pH) / 2)
        End If

    End Sub

    ''' <summary>
    ''' Copies the selected style from frmBKStyle into emBKBoardStyleInfo. Calling Initialize on the
    ''' value after setting it to Nothing shows the type is a structure. Assigning a whole structure
    ''' would share its arrays with the source, so the seven row entries of each array are copied
    ''' one by one into the arrays Initialize created.
    ''' </summary>
    Private Sub CopyBKBoardStyleInfo()
        Dim bkStyle As mBKBoard.BKBoardStyleInfo

        bkStyle = frmBKStyle.emBKBoardStyleInfo(frmBKStyle.emBKBoardStyleIndex)
        emBKBoardStyleInfo = Nothing
        emBKBoardStyleInfo.Initialize()

        For i As Integer = 0 To 6
            emBKBoardStyleInfo.tmRowDesign(i) = bkStyle.tmRowDesign(i)
            emBKBoardStyleInfo.tmRowItem1ListString(i) = bkStyle.tmRowItem1ListString(i)
            emBKBoardStyleInfo.tmRowItem2ListString(i) = bkStyle.tmRowItem2ListString(i)
        Next

        emBKBoardStyleInfo.tmBKBoardStyle = bkStyle.tmBKBoardStyle
        emBKBoardStyleInfo.tmRowItemFont = bkStyle.tmRowItemFont
        emBKBoardStyleInfo.tmRowContentFont = bkStyle.tmRowContentFont
        emBKBoardStyleInfo.tmStyleName = bkStyle.tmStyleName

    End Sub

    Private Sub frmBKStyleEdit_MouseDown( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        ' A click on the form background hides the brush panel and clears its shown flag.
        PanelBrush.Visible = False
        FlagPanelBrushShow = False

    End Sub

    Private Sub frmBKStyleEdit_Shown( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles Me.Shown

        ' Paints the form and processes pending messages first, so the window appears before the
        ' combos are filled.
        Me.Refresh()
        Application.DoEvents()

        ' Both guards are raised while the combos are filled, so the SelectedIndexChanged and
        ' TextChanged handlers do not write these programmatic changes into emBKBoardStyleInfo.
        FlagCombo = True
        FlagText = True

        FlagFormShown = True

        Call ComboBoxInitialFormatting()
        Call ComboStyleInitialFormatting()
        Call ControlFormatting()

        FlagCombo = False
        FlagText = False
        ' FlagPaint was True from Load until now. It is cleared just before the first real preview
        ' repaint.
        FlagPaint = False

        PicPreview.Refresh()


    End Sub

    ''' <summary>
    ''' Creates one GDI bitmap for each of the twelve layout resources and stores them in hBitmap
    ''' slots 0 to 11. The order is A1..A3, B1..B3, C1..C3, D1..D3, matching GetStyleBitmapHnadle.
    ''' Each managed Bitmap is disposed at once, while the GDI handle lives until FormClosed deletes
    ''' it.
    ''' </summary>
    Private Sub GetStyleBitmapHandle()
        Dim bk As Bitmap

        bk = My.Resources.A_1
        hBitmap(0) = bk.GetHbitmap
        bk.Dispose()

        bk = My.Resources.A_2
        hBitmap(1) = bk.GetHbitmap
        bk.Dispose()

        bk = My.Resources.A_3
        hBitmap(2) = bk.GetHbitmap
        bk.Dispose()

        bk = My.Resources.B_1
        hBitmap(3) = bk.GetHbitmap
        bk.Dispose()

        bk = My.Resources.B_2
        hBitmap(4) = bk.GetHbitmap
        bk.Dispose()

        bk = My.Resources.B_3
        hBitmap(5) = bk.GetHbitmap
        bk.Dispose()

        bk = My.Resources.C_1
        hBitmap(6) = bk.GetHbitmap
        bk.Dispose()

        bk = My.Resources.C_2
        hBitmap(7) = bk.GetHbitmap
        bk.Dispose()

        bk = My.Resources.C_3
        hBitmap(8) = bk.GetHbitmap
        bk.Dispose()

        bk = My.Resources.D_1
        hBitmap(9) = bk.GetHbitmap
        bk.Dispose()

        bk = My.Resources.D_2
        hBitmap(10) = bk.GetHbitmap
        bk.Dispose()

        bk = My.Resources.D_3
        hBitmap(11) = bk.GetHbitmap
        bk.Dispose()

    End Sub

    ''' <summary>
    ''' Owner-draw handler wired to all seven layout combos. It draws the item's bitmap, chosen by
    ''' the item's text, scaled into the item's bounds with GDI StretchBlt. If the text has no
    ''' bitmap, only the background and focus rectangle are drawn.
    ''' </summary>
    Private Sub ComboStyle_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        '==================================================================================
        '機能　：コンボボックスのアイテムを描画イベント
        ' 引数　：(I)  sender      :    イベントソース
        '       ：(I)  e           :    イベント内容
        ' 戻値　：なし
        '==================================================================================

        If e.Index = -1 Then Exit Sub

        e.DrawBackground()             ' デフォルトの背景を描画
        e.DrawFocusRectangle()         ' デフォルトのフォーカス枠を描画

        Dim WK_Cnt As Integer
        Dim WK_Bitmap As BitmapEx
        Dim WK_Wi As Integer
        Dim WK_MemDC As Integer
        Dim WK_OldBitmap As Integer
        Dim WK_StrMode As Integer
        Dim WK_HeOffset As Integer
        Dim WK_dcHandle As Integer
        Dim WK_Dst_Left As Integer
        Dim WK_Dst_Top As Integer
        Dim WK_WiOffset As Integer
        Dim WK_Rect As Rectangle = e.Bounds
        Dim WK_GetObject As Integer
        Dim WK_Str As String = CType(sender, ComboBox).Items.Item(e.Index)

        Dim WK_hBitmap As Integer = GetStyleBitmapHnadle(WK_Str)   '画像のハンドル
        If WK_hBitmap = 0 Then Exit Sub

        WK_dcHandle = e.Graphics.GetHdc()   '描画先のデバイスコンテキストハンドルの取得
        ' Fills WK_Bitmap with the bitmap's description, which gives the source width and height
        ' used below.
        WK_GetObject = GetBitmapObject(WK_hBitmap, Marshal.SizeOf(GetType(BitmapEx)), WK_Bitmap)

        WK_Wi = WK_Bitmap.bmWidth       '画像の幅と高さを取得
        WK_Cnt = WK_Bitmap.bmHeight

        WK_MemDC = CreateCompatibleDC(WK_dcHandle)  '描画元のデバイスコンテキストを作成する
        ' Its output arguments become StretchBlt's destination offset (left, top) inside the item
        ' rectangle and the destination width and height, computed from the bitmap size and the
        ' item rectangle.
        Call PicRectPictureShow(WK_Dst_Left, WK_WiOffset, WK_Dst_Top, WK_HeOffset, WK_Wi, WK_Cnt, WK_Rect.Height, WK_Rect.Width, 1)

        ' The old bitmap is kept so it can be selected back before the memory DC is deleted. A GDI
        ' bitmap can be selected into only one DC at a time, and the hBitmap handles are reused on
        ' every draw.
        WK_OldBitmap = SelectObject(WK_MemDC, WK_hBitmap)   '描画元にビットマの指定した画像を選択する
        WK_StrMode = SetStretchBltMode(WK_dcHandle, HALFTONE)    'ハーフトーンモード
        Call SetBrushOrgEx(WK_dcHandle, 0, 0, 0)       'ブラシ原点の設定

        'ビットマップの描画
        WK_GetObject = StretchBlt( _
                    WK_dcHandle, _
                    WK_Rect.Left + WK_Dst_Left, _
                    WK_Rect.Top + WK_Dst_Top, _
                    WK_WiOffset, _
                    WK_HeOffset, _
                    WK_MemDC, _
                    0, _
                    0, _
                    WK_Wi, _
                    WK_Cnt, _
                    SRCCOPY)

        ' Each step undoes an earlier one in reverse order: stretch mode, selected bitmap, memory
        ' DC, and finally the HDC borrowed from e.Graphics. The Graphics object cannot be used
        ' again until ReleaseHdc has run.
        Call SetStretchBltMode(WK_dcHandle, WK_StrMode)
        Call SelectObject(WK_MemDC, WK_OldBitmap)
        Call DeleteDC(WK_MemDC)
        e.Graphics.ReleaseHdc(WK_dcHandle)   ' 取得した HDC を解放

    End Sub

    ''' <summary>
    ''' Maps a layout code to its handle in the order GetStyleBitmapHandle filled hBitmap. Any other
    ''' text gives 0, which ComboStyle_DrawItem treats as "nothing to draw".
    ''' </summary>
    Private Function GetStyleBitmapHnadle(ByVal strWk As String) As Integer

        Select Case strWk
            Case "A1"
                Return (hBitmap(0))
            Case "A2"
                Return (hBitmap(1))
            Case "A3"
                Return (hBitmap(2))
            Case "B1"
                Return (hBitmap(3))
            Case "B2"
                Return (hBitmap(4))
            Case "B3"
                Return (hBitmap(5))
            Case "C1"
                Return (hBitmap(6))
            Case "C2"
                Return (hBitmap(7))
            Case "C3"
                Return (hBitmap(8))
            Case "D1"
                Return (hBitmap(9))
            Case "D2"
                Return (hBitmap(10))
            Case "D3"
                Return (hBitmap(11))
            Case Else
                Return (0)
        End Select

    End Function

    ''' <summary>
    ''' Same code-to-index order as GetStyleBitmapHnadle. For a string not listed, the function ends
    ''' without a Return and so yields Integer's default 0, the same value as A1.
    ''' </summary>
    Private Function GetImageListStyleItemIndex(ByVal strWk As String) As Integer

        Select Case strWk
            Case "A1"
                Return (0)
            Case "A2"
                Return (1)
            Case "A3"
                Return (2)
            Case "B1"
                Return (3)
            Case "B2"
                Return (4)
            Case "B3"
                Return (5)
            Case "C1"
                Return (6)
            Case "C2"
                Return (7)
            Case "C3"
                Return (8)
            Case "D1"
                Return (9)
            Case "D2"
                Return (10)
            Case "D3"
                Return (11)
        End Select

    End Function

    ''' <summary>
    ''' Collects the designer combos into three seven-element arrays and wires one shared handler
    ''' per event. Tag holds the row index 0 to 6, which every handler reads to know which row of
    ''' emBKBoardStyleInfo to update.
    ''' </summary>
    Private Sub ControlSetting()

        Dim i As Integer

        FlagCombo = True
        FlagText = True

        ComboStyle(0) = ComboStyle0
        ComboStyle(1) = ComboStyle1
        ComboStyle(2) = ComboStyle2
        ComboStyle(3) = ComboStyle3
        ComboStyle(4) = ComboStyle4
        ComboStyle(5) = ComboStyle5
        ComboStyle(6) = ComboStyle6

        ComboItem1(0) = ComboItem10
        ComboItem1(1) = ComboItem11
        ComboItem1(2) = ComboItem12
        ComboItem1(3) = ComboItem13
        ComboItem1(4) = ComboItem14
        ComboItem1(5) = ComboItem15
        ComboItem1(6) = ComboItem16

        ComboItem2(0) = ComboItem20
        ComboItem2(1) = ComboItem21
        ComboItem2(2) = ComboItem22
        ComboItem2(3) = ComboItem23
        ComboItem2(4) = ComboItem24
        ComboItem2(5) = ComboItem25
        ComboItem2(6) = ComboItem26

        For i = 0 To 6

            '//コントロールのプロパティの設定
            ComboStyle(i).Tag = i
            AddHandler ComboStyle(i).SelectedIndexChanged, AddressOf ComboStyle_SelectedIndexChanged
            AddHandler ComboStyle(i).MouseDown, AddressOf ComboStyle_MouseDown
            AddHandler ComboStyle(i).DropDown, AddressOf ComboStyle_DropDown
            AddHandler ComboStyle(i).DrawItem, AddressOf ComboStyle_DrawItem

            ComboItem1(i).Tag = i
            AddHandler ComboItem1(i).SelectedIndexChanged, AddressOf ComboItem1_SelectedIndexChanged
            AddHandler ComboItem1(i).TextChanged, AddressOf ComboItem1_TextChanged
            AddHandler ComboItem1(i).MouseDown, AddressOf ComboItem1_MouseDown

            ComboItem2(i).Tag = i
            AddHandler ComboItem2(i).SelectedIndexChanged, AddressOf ComboItem2_SelectedIndexChanged
            AddHandler ComboItem2(i).TextChanged, AddressOf ComboItem2_TextChanged
            AddHandler ComboItem2(i).MouseDown, AddressOf ComboItem2_MouseDown

        Next

        FlagCombo = False
        FlagText = False

    End Sub

    ''' <summary>
    ''' Enables the item combos for each row from its layout code. A1 and B1..B3 get neither, A2 and
    ''' C1..D3 get only the first, and A3 gets both. A code not listed leaves both combos as they
    ''' were. cou always equals WK_i.
    ''' </summary>
    Private Sub ComboItemEnableChange()
        Dim WK_Style As String
        Dim cou As Integer = -1

        For WK_i As Integer = 0 To 6
            WK_Style = emBKBoardStyleInfo.tmRowDesign(WK_i)
            cou = cou + 1
            Select Case WK_Style
                Case "A1"
                    ComboItem1(cou).Enabled = False
                    ComboItem2(cou).Enabled = False
                Case "A2"
                    ComboItem1(cou).Enabled = True
                    ComboItem2(cou).Enabled = False
                Case "A3"
                    ComboItem1(cou).Enabled = True
                    ComboItem2(cou).Enabled = True
                Case "B1", "B2", "B3"
                    ComboItem1(cou).Enabled = False
                    ComboItem2(cou).Enabled = False
                Case "C1", "C2", "C3", "D1", "D2", "D3"
                    ComboItem1(cou).Enabled = True
                    ComboItem2(cou).Enabled = False
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Refills both item combos of every row from emRowItemList and sets their text from the stored
    ''' strings. A disabled combo is shown empty.
    ''' </summary>
    Public Sub ControlFormatting()
        Dim cou As Integer
        Dim bbox As Integer = 0

        ' Finds the last non-empty entry, searching from the end. Example: {"a","","b","",""}
        ' gives bbox = 2, so "a", "" and "b" are all added. If every entry is empty, bbox stays 0
        ' and one empty item is added.
        For i As Integer = GetUbound(emRowItemList, 0) To 0 Step -1
            If emRowItemList(i) <> String.Empty Then
                bbox = i
                Exit For
            End If
        Next

        ' Must run before the loop, because the loop chooses the text from each combo's Enabled
        ' state.
        Call ComboItemEnableChange()

        ' Setting .Text raises TextChanged and can raise SelectedIndexChanged. Without these
        ' guards, a disabled combo's empty text would overwrite the stored item string.
        FlagCombo = True
        FlagText = True

        For i As Integer = 0 To 6
            With ComboItem1(i)
                'コンボボックス
                .Items.Clear()
                .BeginUpdate()
                For cou = 0 To bbox
                    .Items.Add(emRowItemList(cou))
                Next
                If .Enabled = True Then
                    .Text = emBKBoardStyleInfo.tmRowItem1ListString(i)
                Else
                    .Text = String.Empty
                End If
                .EndUpdate()
                .Refresh()
            End With

            With ComboItem2(i)
                'コンボボックス
                .Items.Clear()
                .BeginUpdate()
                For cou = 0 To bbox
                    .Items.Add(emRowItemList(cou))
                Next
                If .Enabled = True Then
                    .Text = emBKBoardStyleInfo.tmRowItem2ListString(i)
                Else
                    .Text = String.Empty
                End If
                .EndUpdate()
                .Refresh()
            End With
        Next

        FlagCombo = False
        FlagText = False
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' Only the return value is set here. emBKBoardStyleInfo is not written back, so the
        ' parent's style stays unchanged.
        Call cAlbum1.DoOpacity(Me)
        m_ReturnDialog = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' Returns True when the row layout is invalid. The first pass rejects a family's 2 or 3 code
    ''' that appears before its 1 code, and any code of another free-entry family once B1, C1 or D1
    ''' has been seen. The later passes require each family that has a 1 code to end as a closed
    ''' run: a 1, then optional 2s, then a 3.
    ''' </summary>
    Private Function CheckStyle() As Boolean
        Dim WK_StringCode As String
        Dim FLAG_B1 As Boolean = False
        Dim FLAG_B2 As Boolean
        Dim FLAG_C1 As Boolean = False
        Dim FLAG_C2 As Boolean
        Dim FLAG_D1 As Boolean = False
        Dim FLAG_D2 As Boolean
        Dim FLAG_Start As Boolean
        Dim FLAG_End As Boolean

        For n As Integer = 0 To 6
            WK_StringCode = emBKBoardStyleInfo.tmRowDesign(n)
            Select Case WK_StringCode
                Case "B1"
                    FLAG_B1 = True
                Case "C1"
                    FLAG_C1 = True
                Case "D1"
                    FLAG_D1 = True
                Case "B2"
                    FLAG_B2 = True
                Case "C2"
                    FLAG_C2 = True
                Case "D2"
                    FLAG_D2 = True
            End Select

            ' Example: rows B2, B1 are rejected at row 0, because B1 has not appeared yet.
            If FLAG_B1 = False AndAlso _
                (WK_StringCode = "B2" _
                Or WK_StringCode = "B3") Then
                Return True
            End If

            If FLAG_C1 = False AndAlso _
                (WK_StringCode = "C2" _
                Or WK_StringCode = "C3") Then
                Return True
            End If

            If FLAG_D1 = False AndAlso _
                (WK_StringCode = "D2" _
                Or WK_StringCode = "D3") Then
                Return True
            End If

            If FLAG_B1 = True AndAlso _
                (WK_StringCode = "C1" _
                Or WK_StringCode = "C2" _
                Or WK_StringCode = "C3" _
                Or WK_StringCode = "D1" _
                Or WK_StringCode = "D2" _
                Or WK_StringCode = "D3") Then
                Return True
            End If

            If FLAG_C1 = True AndAlso _
                (WK_StringCode = "B1" _
                Or WK_StringCode = "B2" _
                Or WK_StringCode = "B3" _
                Or WK_StringCode = "D1" _
                Or WK_StringCode = "D2" _
                Or WK_StringCode = "D3") Then
                Return True
            End If

            If FLAG_D1 = True AndAlso _
                (WK_StringCode = "B1" _
                Or WK_StringCode = "B2" _
                Or WK_StringCode = "B3" _
                Or WK_StringCode = "C1" _
                Or WK_StringCode = "C2" _
                Or WK_StringCode = "C3") Then
                Return True
            End If

        Next

        ' In these passes, 1 opens a run, 2 keeps it open and 3 closes it. Any other code resets a
        ' run that is not yet closed. Rows B1, A1, B3 fail: A1 resets the open run, and the final
        ' Start is False. Rows B1, B2, B3, A1 pass, because A1 comes after the run closed.
        FLAG_Start = False
        FLAG_End = False

        If FLAG_B1 = True Then
            For n As Integer = 0 To 6
                WK_StringCode = emBKBoardStyleInfo.tmRowDesign(n)
                Select Case WK_StringCode
                    Case "B1"
                        FLAG_Start = True
                        FLAG_End = False
                    Case "B2"
                        FLAG_End = False
                    Case "B3"
                        FLAG_End = True
                    Case Else
                        If FLAG_Start = False Or FLAG_End = False Then
                            FLAG_Start = False
                            FLAG_End = False
                        End If
                End Select
            Next

            If FLAG_Start = False Or FLAG_End = False Then
                Return True
            End If

        End If

        FLAG_Start = False
        FLAG_End = False

        If FLAG_C1 = True Then
            For n As Integer = 0 To 6
                WK_StringCode = emBKBoardStyleInfo.tmRowDesign(n)
                Select Case WK_StringCode
                    Case "C1"
                        FLAG_Start = True
                        FLAG_End = False
                    Case "C2"
                        FLAG_End = False
                    Case "C3"
                        FLAG_End = True
                    Case Else
                        If FLAG_Start = False Or FLAG_End = False Then
                            FLAG_Start = False
                            FLAG_End = False
                        End If
                End Select
            Next

            If FLAG_Start = False Or FLAG_End = False Then
                Return True
            End If

        End If

        FLAG_Start = False
        FLAG_End = False

        If FLAG_D1 = True Then
            For n As Integer = 0 To 6
                WK_StringCode = emBKBoardStyleInfo.tmRowDesign(n)
                Select Case WK_StringCode
                    Case "D1"
                        FLAG_Start = True
                        FLAG_End = False
                    Case "D2"
                        FLAG_End = False
                    Case "D3"
                        FLAG_End = True
                    Case Else
                        If FLAG_Start = False Or FLAG_End = False Then
                            FLAG_Start = False
                            FLAG_End = False
                        End If
                End Select
            Next

            If FLAG_Start = False Or FLAG_End = False Then
                Return True
            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' Returns True when rows of more than one free-entry family (B, C or D) are present.
    ''' </summary>
    Private Function IsFreeSectionMixed() As Boolean
        ' cnt is the number of B, C and D families present, from 0 to 3. Any value above 1 means a
        ' mix.
        Dim hasB As Boolean = False
        Dim hasC As Boolean = False
        Dim hasD As Boolean = False
        Dim cnt As Integer = 0

        For n As Integer = 0 To 6
            Select Case emBKBoardStyleInfo.tmRowDesign(n)
                Case "B1", "B2", "B3"
                    hasB = True
                Case "C1", "C2", "C3"
                    hasC = True
                Case "D1", "D2", "D3"
                    hasD = True
            End Select
        Next

        If hasB Then cnt = cnt + 1
        If hasC Then cnt = cnt + 1
        If hasD Then cnt = cnt + 1

        Return cnt > 1
    End Function
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim msg As String
        Dim chk As Boolean

        chk = CheckStyle()

        If chk AndAlso Not IsFreeSectionMixed() Then
            msg = "スタイルの構成に問題があります。自由記入欄が閉じていません。再設定して下さい。"
            MessageBox.Show(msg, _
                            "フリー版フォトマスターII Pro", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Exit Sub

        ElseIf chk Then
            msg = "自由記入欄が混在しています。自由記入欄を一つに再設定して下さい。"
            MessageBox.Show(msg, _
                            "フリー版フォトマスターII Pro", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Exit Sub
        End If

        Call cAlbum1.DoOpacity(Me)
        m_ReturnDialog = Windows.Forms.DialogResult.OK

        ' Writes into the parent's array slot by value. The parent then holds this structure,
        ' including its row arrays, and the item list is copied back element by element as in
        ' Load.
        Call SetBKBoardStyleInfo()

        frmBKStyle.emBKBoardStyleInfo(frmBKStyle.emBKBoardStyleIndex) = emBKBoardStyleInfo

        ReDim Preserve frmBKStyle.emRowItemList(GetUbound(emRowItemList, 0))
        For i As Integer = 0 To GetUbound(emRowItemList, 0)
            frmBKStyle.emRowItemList(i) = emRowItemList(i)
        Next

        ' Closed by its result, as 黒板スタイル's 適用 (Mono refuses Close() while another modal
        ' window holds the input focus).
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Runs when the user picks a layout for a row. It stores the code, re-applies the enabled
    ''' states and repaints the preview. It does nothing while FlagCombo is set during programmatic
    ''' filling.
    ''' </summary>
    Private Sub ComboStyle_SelectedIndexChanged( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs)

        Dim i As Integer
        Dim styleName As String

        If FlagCombo = True Then Exit Sub

        ' Focus moves to the OK button, away from the combo that was just changed.
        btnOK.Select()
        i = CType(sender, ComboBox).Tag
        styleName = CType(sender, ComboBox).SelectedItem.ToString
        emBKBoardStyleInfo.tmRowDesign(i) = styleName

        Call ComboItemEnableChange()

        PicPreview.Refresh()

    End Sub

    ''' <summary>
    ''' Uses .Text rather than SelectedItem, so the stored string is the one actually shown. This
    ''' path is guarded by FlagCombo, while the typed-text path below is guarded by FlagText.
    ''' </summary>
    Private Sub ComboItem1_SelectedIndexChanged( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs)

        Dim i As Integer

        If FlagCombo = True Then Exit Sub

        btnOK.Select()
        i = CType(sender, ComboBox).Tag
        emBKBoardStyleInfo.tmRowItem1ListString(i) = CType(sender, ComboBox).Text

        PicPreview.Refresh()

    End Sub

    Private Sub ComboItem2_SelectedIndexChanged( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs)

        Dim i As Integer

        If FlagCombo = True Then Exit Sub

        btnOK.Select()
        i = CType(sender, ComboBox).Tag
        emBKBoardStyleInfo.tmRowItem2ListString(i) = CType(sender, ComboBox).Text

        PicPreview.Refresh()

    End Sub

    ''' <summary>
    ''' Stores typed text on each change, so free text that is not in the list is kept as well.
    ''' FlagText suppresses this while ControlFormatting or Shown sets the text.
    ''' </summary>
    Private Sub ComboItem1_TextChanged( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs)

        Dim i As Integer

        If FlagText = True Then Exit Sub

        i = CType(sender, ComboBox).Tag
        emBKBoardStyleInfo.tmRowItem1ListString(i) = CType(sender, ComboBox).Text

        PicPreview.Refresh()

    End Sub

    ''' <summary>
    ''' Mirrors ComboItem1_TextChanged for the second item string of the row in Tag, then forces an
    ''' immediate repaint of PicPreview.
    ''' </summary>
    Private Sub ComboItem2_TextChanged( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs)

        Dim i As Integer

        If FlagText = True Then Exit Sub

        i = CType(sender, ComboBox).Tag
        emBKBoardStyleInfo.tmRowItem2ListString(i) = CType(sender, ComboBox).Text

        PicPreview.Refresh()

    End Sub

#End Region

End Class
End Namespace

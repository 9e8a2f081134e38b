' Keeps the shortcut-key layout of the main menus as parallel tables. MainMenuArray holds the
' eight top-level captions, SubMenuArray the item captions per menu, and a two-dimensional Keys
' table the key for each (menu row, position) cell, so the same row and column name the same item
' in all three. SetMenuArray must build the top-level captions before the items, because the item
' table and the key table are both sized from MainMenuArray's upper bound.
' SetShortCutKeysToCommand copies a key table onto the ToolStripMenuItems of the Thumbnail form
' and, when it is shown, onto the Album menu of frmAlbum, cell by cell in a fixed order that must
' match the caption order. RemoveTempSubMenuKeys and SetTempSubMenuKeys work as a pair: the first
' records where bare F3 and F4 sit in m_ShortCutKeysArray and clears them from the live menus, and
' the second puts them back and drops the record.
Option Strict On
Option Explicit On

Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
Module mShortCutKey
    ''' <summary>
    ''' Top-level menu captions in menu order; index i here is row i of SubMenuArray and of every
    ''' key table, and its upper bound (7 after SetMainMenuArray) fixes the first dimension of both.
    ''' </summary>
    Public MainMenuArray() As String
    ''' <summary>
    ''' Item captions by (menu row, position). Position counts items in the order SetSubMenuArray
    ''' adds them, which is also the order SetShortCutKeysToCommand walks the menu items; empty
    ''' strings hold places that have no item.
    ''' </summary>
    Public SubMenuArray(,) As String
    ''' <summary>
    ''' Current key for each (menu row, position) cell, read by SetShortCutKeysCommand to drive the
    ''' menus and scanned by RemoveTempSubMenuKeysEx; Keys.None in a cell means no shortcut.
    ''' </summary>
    Public m_ShortCutKeysArray(,) As Keys
    ''' <summary>
    ''' Upper bound of the position dimension for key tables and for the final SubMenuArray, giving
    ''' 101 positions per menu; the widest row built in SetSubMenuArray reaches position 62.
    ''' </summary>
    Public Const m_MaxSubMenuIndex As Integer = 100
    Public Const m_ShortCutKeysInitialFileName As String = "ShortCutKeys.ini"

    ''' <summary>
    ''' Clears the list first so its slots start from an empty array, then records and removes bare
    ''' F3 and after it bare F4; the recorded slots stay until SetTempSubMenuKeys replays and clears
    ''' them. With the default layout from SetSubMenuArray those keys sit at Display row positions 2
    ''' and 3.
    ''' </summary>
    Public Sub RemoveTempSubMenuKeys()
        EraseTempResetSubMenu()
        RemoveTempSubMenuKeysEx(Keys.F3)
        RemoveTempSubMenuKeysEx(Keys.F4)
    End Sub

    ''' <summary>
    ''' One remembered menu location: the key-table row, the flat position inside that menu as
    ''' counted by ChangeSubMenuShortCutKeys, and the key to put back there. A zeroed entry has
    ''' DropDownMenuKeys = Keys.None and is skipped on restore.
    ''' </summary>
    Private Structure ResetSubMenu
        Dim SubMenuIndex As Integer
        Dim DropDownMenuIndex As Integer
        Dim DropDownMenuKeys As Keys
    End Structure

    ''' <summary>
    ''' Locations cleared by RemoveTempSubMenuKeysEx, one slot per searched key, waiting to be
    ''' restored by SetTempSubMenuKeys.
    ''' </summary>
    Private TempResetSubMenu() As ResetSubMenu

    Private Sub EraseTempResetSubMenu()
        TempResetSubMenu = Nothing
    End Sub

    ''' <summary>
    ''' Looks up tmpKeys in m_ShortCutKeysArray, appends one slot to TempResetSubMenu for it and, if
    ''' the key is found, clears that key from the live menu item.
    ''' </summary>
    Private Sub RemoveTempSubMenuKeysEx(ByVal tmpKeys As Keys)
        Dim i As Integer, j As Integer
        Dim intMenuIndex As Integer, intDropDownMenuIndex As Integer
        Dim strKeys As String
        Dim intTempResetSubMenu As Integer
        Dim blnExist As Boolean

        strKeys = GetKeyString(tmpKeys)
        ' Upper bound before growing; the new slot is always this value plus one.
        intTempResetSubMenu = cDrawPicture.GetUbound(TempResetSubMenu, 0)
        blnExist = False
        ' The slot is appended whether or not the key is found; an unfound key leaves it zeroed
        ' with Keys.None, which SetTempSubMenuKeys skips.
        ReDim Preserve TempResetSubMenu(0 To intTempResetSubMenu + 1)
        ' Both bounds of the key table, so the scan covers every row and position.
        intMenuIndex = cDrawPicture.GetUbound(m_ShortCutKeysArray, 0)
        intDropDownMenuIndex = cDrawPicture.GetUbound(m_ShortCutKeysArray, 1)
        For i = 0 To intMenuIndex 'SubMenuIndex
            For j = 0 To intDropDownMenuIndex 'DropDownSubMenuIndex
                ' Compares the whole value, modifiers included, so bare F3 does not match Ctrl+F3
                ' (Thumbnail position 2 by default) or Alt+F3 (Album position 48).
                If tmpKeys = m_ShortCutKeysArray(i, j) Then
                    TempResetSubMenu(intTempResetSubMenu + 1).SubMenuIndex = i
                    TempResetSubMenu(intTempResetSubMenu + 1).DropDownMenuIndex = j
                    TempResetSubMenu(intTempResetSubMenu + 1).DropDownMenuKeys = tmpKeys
                    blnExist = True
                    ' Leaves only the inner loop; later rows are still scanned and a match there
                    ' overwrites the slot, so the slot ends up holding the last matching cell in
                    ' row order.
                    Exit For
                End If
            Next
        Next

        ' Clears the key on the menu item at the recorded location; passing True makes
        ' ChangeSubMenuShortCutKeys write Keys.None.
        If blnExist Then
            ChangeSubMenuShortCutKeys(TempResetSubMenu(intTempResetSubMenu + 1), True)
        End If
    End Sub

    ''' <summary>
    ''' Puts each recorded key back on its menu item in slot order, F3 before F4 when both were
    ''' found, then drops the record.
    ''' </summary>
    Public Sub SetTempSubMenuKeys()
        Dim i As Integer

        For i = 0 To cDrawPicture.GetUbound(TempResetSubMenu, 0)
            ' Without this test a slot for an unfound key would send row 0, position 0 with
            ' Keys.None to ChangeSubMenuShortCutKeys and clear the first File item's shortcut.
            If TempResetSubMenu(i).DropDownMenuKeys <> Keys.None Then
                ChangeSubMenuShortCutKeys(TempResetSubMenu(i), False)
            End If
        Next i
        EraseTempResetSubMenu()
    End Sub

    ''' <summary>
    ''' Builds both caption tables and resets tmpShortCutKeysArray to the default layout; the
    ''' top-level captions go first because SetSubMenuArray sizes everything from MainMenuArray.
    ''' </summary>
    Public Sub SetMenuArray(ByRef tmpShortCutKeysArray(,) As Keys)
        SetMainMenuArray()
        SetSubMenuArray(tmpShortCutKeysArray)
    End Sub

    ''' <summary>
    ''' Fills MainMenuArray with the eight top-level captions, growing it one slot per caption. Rows
    ''' end up as 0 File, 1 Display, 2 Folder, 3 Thumbnail, 4 Album, 5 Options, 6 Window, 7 Help,
    ''' the row numbers the rest of the module hard-codes.
    ''' </summary>
    Private Sub SetMainMenuArray()
        Dim CouterIndex As Integer

        CouterIndex = 0
        ' ReDim Preserve keeps earlier captions while adding the next slot; when the array already
        ' holds the eight captions from an earlier call, each slot is simply rewritten.
        ReDim Preserve MainMenuArray(0 To CouterIndex)
        MainMenuArray(CouterIndex) = "ファイル"
        CouterIndex = CouterIndex + 1
        ReDim Preserve MainMenuArray(0 To CouterIndex)
        MainMenuArray(CouterIndex) = "画面"
        CouterIndex = CouterIndex + 1
        ReDim Preserve MainMenuArray(0 To CouterIndex)
        MainMenuArray(CouterIndex) = "フォルダ"
        CouterIndex = CouterIndex + 1
        ReDim Preserve MainMenuArray(0 To CouterIndex)
        MainMenuArray(CouterIndex) = "サムネイル"
        CouterIndex = CouterIndex + 1
        ReDim Preserve MainMenuArray(0 To CouterIndex)
        MainMenuArray(CouterIndex) = "アルバム"
        CouterIndex = CouterIndex + 1
        ReDim Preserve MainMenuArray(0 To CouterIndex)
        MainMenuArray(CouterIndex) = "オプション"
        CouterIndex = CouterIndex + 1
        ReDim Preserve MainMenuArray(0 To CouterIndex)
        MainMenuArray(CouterIndex) = "ウインドウ"
        CouterIndex = CouterIndex + 1
        ReDim Preserve MainMenuArray(0 To CouterIndex)
        MainMenuArray(CouterIndex) = "ヘルプ"
        CouterIndex = CouterIndex + 1
    End Sub

    ''' <summary>
    ''' Writes the item captions row by row and, in the same pass, the default key for selected
    ''' cells of tmpShortCutKeysArray. Each Keys assignment follows a SetArray call and lands on the
    ''' cell that call just filled, because SetArray advances IndexSub before writing. Positions
    ''' here must stay aligned with SetShortCutKeysToCommand, SetShortCutkeysToCommandForfrmAlbum
    ''' and the menu walk in ChangeSubMenuShortCutKeys.
    ''' </summary>
    Private Sub SetSubMenuArray(ByRef tmpShortCutKeysArray(,) As Keys)
        Dim IndexMain As Integer, CounterMain As Integer
        Dim IndexSub As Integer, intMaxUB As Integer

        IndexSub = 0
        ' Upper bound of the menu rows, 7 after SetMainMenuArray.
        CounterMain = cDrawPicture.GetUbound(MainMenuArray, 0)
        ' Replaces the caller's table with an all-None array sized (0..7, 0..100) before any
        ' defaults are written, so cells not assigned below stay Keys.None.
        SetInitialShortCutKeys(tmpShortCutKeysArray)

        IndexMain = 0
        ' Only the last dimension of a multi-dimensional array may change under ReDim Preserve, so
        ' the row count is set here and stays fixed; the column count starts at one and SetArray
        ' widens it as positions are used.
        ReDim Preserve SubMenuArray(0 To CounterMain, 0 To 0)
        ' intMaxUB caches the current column upper bound so SetArray only redimensions when a
        ' position passes it.
        intMaxUB = cDrawPicture.GetUbound(SubMenuArray, 1)
        'File
        IndexSub = 0
        ' The File row starts at position 0 directly instead of through SetArray, which is why
        ' IndexSub is 0 here rather than -1.
        SubMenuArray(IndexMain, IndexSub) = "新規アルバムを作成"
        ' Ctrl+N at File position 0; the next SetArray moves IndexSub to 1 for Ctrl+O, then 2 for
        ' Ctrl+S.
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.Control Or Keys.N
        Call SetArray(IndexMain, IndexSub, intMaxUB, "アルバムを開く")
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.Control Or Keys.O
        Call SetArray(IndexMain, IndexSub, intMaxUB, "アルバムを上書き保存")
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.Control Or Keys.S
        Call SetArray(IndexMain, IndexSub, intMaxUB, "アルバムを名前をつけて保存")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "アルバムを印刷プレビュー")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "アルバムを印刷")
        ' Ctrl+P belongs to position 5, the print item; positions 3 and 4 keep Keys.None.
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.Control Or Keys.P
        Call SetArray(IndexMain, IndexSub, intMaxUB, "アルバムをExcel保存")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "アルバム欄の写真のみ別途保存")
        'Display
        IndexMain = IndexMain + 1
        ' Starting at -1 makes the first SetArray of each later row write position 0.
        IndexSub = -1
        Call SetArray(IndexMain, IndexSub, intMaxUB, "画面モード - ［画面モード1］")
        ' F1 through F7 go to the seven screen modes at Display positions 0 to 6, so F3 and F4
        ' land at positions 2 and 3, the cells RemoveTempSubMenuKeys looks for.
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.F1
        Call SetArray(IndexMain, IndexSub, intMaxUB, "画面モード - ［画面モード2］")
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.F2
        Call SetArray(IndexMain, IndexSub, intMaxUB, "画面モード - ［画面モード3］")
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.F3
        Call SetArray(IndexMain, IndexSub, intMaxUB, "画面モード - ［画面モード4］")
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.F4
        Call SetArray(IndexMain, IndexSub, intMaxUB, "画面モード - ［画面モード5］")
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.F5
        Call SetArray(IndexMain, IndexSub, intMaxUB, "画面モード - ［画面モード6］")
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.F6
        Call SetArray(IndexMain, IndexSub, intMaxUB, "画面モード - ［画面モード7］")
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.F7
        Call SetArray(IndexMain, IndexSub, intMaxUB, "フォルダ欄表示/非表示")
        ' Ctrl+F at Display position 7; positions 8 and 9 have no default key.
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.Control Or Keys.F
        Call SetArray(IndexMain, IndexSub, intMaxUB, "サムネイル欄表示/非表示")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "アルバム欄表示/非表示")

        'Folder
        IndexMain = IndexMain + 1
        IndexSub = -1
        Call SetArray(IndexMain, IndexSub, intMaxUB, "お気に入りフォルダ欄表示/非表示")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "お気に入りフォルダに登録")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "登録フォルダの表示移動/削除")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "フォルダ内画像枚数表示/非表示")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "フォルダの名称変更")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "新規フォルダの作成")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "フォルダの削除")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "フォルダの表示更新")

        'Thumbnail
        IndexMain = IndexMain + 1
        IndexSub = -1
        Call SetArray(IndexMain, IndexSub, intMaxUB, "表示モード - ［サムネイル表示］")
        ' Ctrl+F1 to Ctrl+F4 cover Thumbnail positions 0 to 3 and Ctrl+A position 4; these carry
        ' the Control bit, so the bare F3/F4 scan does not match them.
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.Control Or Keys.F1
        Call SetArray(IndexMain, IndexSub, intMaxUB, "表示モード - ［カタログ表示１］")
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.Control Or Keys.F2
        Call SetArray(IndexMain, IndexSub, intMaxUB, "表示モード - ［カタログ表示２］")
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.Control Or Keys.F3
        Call SetArray(IndexMain, IndexSub, intMaxUB, "表示モード - ［リスト表示］")
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.Control Or Keys.F4
        Call SetArray(IndexMain, IndexSub, intMaxUB, "全選択/全解除")
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.Control Or Keys.A
        Call SetArray(IndexMain, IndexSub, intMaxUB, "並び替え項目 - ［名前順］")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "並び替え項目 - ［撮影日順］")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "並び替え項目 - ［更新日順］")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "並び替え項目 - ［サイズ順］")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "並び替え項目 - ［拡張子順］")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "並び替え項目 - ［ソートなし］")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "並び替え方法 - ［昇順］")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "並び替え方法 - ［降順］")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "更新日時表示/非表示")

        Call SetArray(IndexMain, IndexSub, intMaxUB, "拡大")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "縮小")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "サムネイル一覧表示")

        Call SetArray(IndexMain, IndexSub, intMaxUB, "画像の表示")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "Exif撮影情報表示")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "クリップボードにコピー")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "撮影位置の表示")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "フォルダ内画像の一括リサイズ")

        ':追加
        Call SetArray(IndexMain, IndexSub, intMaxUB, "アルバム追加済チェック")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "名前の変更(ファイル名変更)")
        ' Shift+F2 at Thumbnail position 23, the rename item; this row ends at position 29.
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.Shift Or Keys.F2
        Call SetArray(IndexMain, IndexSub, intMaxUB, "ファイル名の一括リネーム")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "おまかせ自動レベル補正")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "左回転 + 保存")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "右回転 + 保存")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "サムネイル画像画質調整/編集")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "サムネイル欄表示更新")

        'Album
        IndexMain = IndexMain + 1
        IndexSub = -1
        Call SetArray(IndexMain, IndexSub, intMaxUB, "表示モード - ［1ページ表示］")
        ' F9 to F12 cover Album positions 0 to 3, and Ctrl+3 and Ctrl+5 go to positions 5 and 6
        ' below.
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.F9
        Call SetArray(IndexMain, IndexSub, intMaxUB, "表示モード - ［2ページ表示］")
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.F10
        Call SetArray(IndexMain, IndexSub, intMaxUB, "表示モード - ［見開き表示］")
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.F11
        Call SetArray(IndexMain, IndexSub, intMaxUB, "アルバム一覧表示")
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.F12
        Call SetArray(IndexMain, IndexSub, intMaxUB, "ページビュー表示/非表示")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "ページビュー表示段数 - ［3段表示］")
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.Control Or Keys.D3
        Call SetArray(IndexMain, IndexSub, intMaxUB, "ページビュー表示段数 - ［5段表示］")
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.Control Or Keys.D5
        Call SetArray(IndexMain, IndexSub, intMaxUB, "写真追加")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "レイアウト設定")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "写真情報入力/編集")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "現在のレイアウトを既定に設定")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "表示基準 - ［ページ幅基準］")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "表示基準 - ［ページ高基準］")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "ページ移動 - ［次ページ］")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "ページ移動 - ［前ページ］")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "ページ移動 - ［最初のページ］")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "ページ移動 - ［最後のページ］")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "ページ移動 - ［ページ指定］")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "改ページ")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "ページの入れ替え")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "ページの切り取り")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "ページの貼り付け - ［前方挿入］")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "ページの貼り付け - ［後方挿入］")
        ':追加
        Call SetArray(IndexMain, IndexSub, intMaxUB, "検索と置換")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "アルバム写真並び替え")
        ' Five empty captions hold Album positions 25 to 29; SetShortCutKeysToCommand skips the
        ' same five positions with bare increments, which keeps the page-insert caption at
        ' position 30 in both places.
        Call SetArray(IndexMain, IndexSub, intMaxUB, String.Empty)
        Call SetArray(IndexMain, IndexSub, intMaxUB, String.Empty)
        Call SetArray(IndexMain, IndexSub, intMaxUB, String.Empty)
        Call SetArray(IndexMain, IndexSub, intMaxUB, String.Empty)
        Call SetArray(IndexMain, IndexSub, intMaxUB, String.Empty)

        Call SetArray(IndexMain, IndexSub, intMaxUB, "ページの挿入")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "ページの削除")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "ページの追加")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "空白欄の追加")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "写真/空白欄の削除")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "Exif撮影情報表示")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "写真の回転/反転 - ［左90゜回転］")
        ' Ctrl+L and Ctrl+R at Album positions 36 and 37, the two 90-degree rotations.
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.Control Or Keys.L
        Call SetArray(IndexMain, IndexSub, intMaxUB, "写真の回転/反転 - ［右90゜回転］")
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.Control Or Keys.R
        Call SetArray(IndexMain, IndexSub, intMaxUB, "写真の回転/反転 - ［180゜回転］")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "写真の回転/反転 - ［左右反転］")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "写真の回転/反転 - ［上下反転］")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "写真の移動 - ［前方に移動］")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "写真の移動 - ［後方に移動］")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "写真欄の形状(縦横比)変更")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "画像を写真欄一杯に拡大する")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "撮影日等の挿入/削除")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "単語登録リスト表示")

        'ControlKey + T
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.Control Or Keys.T

        Call SetArray(IndexMain, IndexSub, intMaxUB, "撮影位置を表示")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "前写真のタイトル/コメント/ヘッダ/フッタ情報を入力")
        ' Alt+F3 at position 48 and Alt+F4 at 49; SetShortCutKeysToCommand gives the position-48
        ' key to three menu items.
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.Alt Or Keys.F3
        Call SetArray(IndexMain, IndexSub, intMaxUB, "前写真の豆図を貼り付け")
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.Alt Or Keys.F4

        Call SetArray(IndexMain, IndexSub, intMaxUB, "コメント欄の行間隔 - [1行]")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "コメント欄の行間隔 - [2行]")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "コメント欄の配置を左右逆にする")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "付箋の追加/編集-[黄色]")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "付箋の追加/編集-[赤色]")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "付箋の切り取り")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "付箋のコピー")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "付箋の貼り付け")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "付箋の削除-[現在の付箋(1枚)]")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "付箋の削除-[すべての付箋]")

        'ControlKey + Z
        Call SetArray(IndexMain, IndexSub, intMaxUB, "アンドゥ")
        ' Ctrl+Z at Album position 60 and Ctrl+Y at 61; the row ends at 62 with the photo-only
        ' save.
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.Control Or Keys.Z
        'ControlKey + Y
        Call SetArray(IndexMain, IndexSub, intMaxUB, "リドゥ")
        tmpShortCutKeysArray(IndexMain, IndexSub) = Keys.Control Or Keys.Y

        Call SetArray(IndexMain, IndexSub, intMaxUB, "アルバム欄の写真のみ別途保存")
        'Options
        IndexMain = IndexMain + 1
        IndexSub = -1
        Call SetArray(IndexMain, IndexSub, intMaxUB, "動作設定")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "一時作業フォルダ")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "バックアップ設定")

        'Window
        IndexMain = IndexMain + 1
        IndexSub = -1
        Call SetArray(IndexMain, IndexSub, intMaxUB, "ウインドウを分割する")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "ウインドウを1つにする")

        'Help
        IndexMain = IndexMain + 1
        IndexSub = -1
        Call SetArray(IndexMain, IndexSub, intMaxUB, "ヘルプ表示")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "バージョン情報")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "ホームページにGO")
        Call SetArray(IndexMain, IndexSub, intMaxUB, "最新バージョンをチェックする")
        ' Widens every row to m_MaxSubMenuIndex so SubMenuArray has the same (0..7, 0..100) shape
        ' as the key tables; the widest row only reached 62, so positions past each row's last
        ' caption are Nothing.
        ReDim Preserve SubMenuArray(0 To CounterMain, 0 To m_MaxSubMenuIndex)
    End Sub

    ''' <summary>
    ''' Advances Index by one and stores strMenu there in row MenuListIndex; Index and UB are ByRef
    ''' so the caller's running position and cached width move with it. Example: with UB = 0 and
    ''' Index = 0, Index becomes 1, exceeds UB, the array grows to (0..7, 0..1) and UB becomes 1;
    ''' rows that stay below the widest position reached so far cause no resize.
    ''' </summary>
    Private Sub SetArray(ByVal MenuListIndex As Integer, ByRef Index As Integer, ByRef UB As Integer, ByVal strMenu As String)
        Dim CounterMain As Integer

        ' Row bound is re-read on each call so the Preserve resize keeps the first dimension
        ' unchanged, as ReDim Preserve requires.
        CounterMain = cDrawPicture.GetUbound(MainMenuArray, 0)
        Index = Index + 1
        If Index > UB Then
            ReDim Preserve SubMenuArray(0 To CounterMain, 0 To Index)
            UB = cDrawPicture.GetUbound(SubMenuArray, 1)
        End If
        SubMenuArray(MenuListIndex, Index) = strMenu
    End Sub

    ''' <summary>
    ''' Replaces the caller's array (ByRef, ReDim without Preserve) with a fresh table of
    ''' MainMenuArray's row count by m_MaxSubMenuIndex + 1 positions, every cell Keys.None; earlier
    ''' contents are discarded. ResetShortCutKeysCommand uses the result directly to clear every
    ''' shortcut.
    ''' </summary>
    Public Sub SetInitialShortCutKeys(ByRef tmpShortCutKeysArray(,) As Keys)
        Dim i As Integer, j As Integer
        Dim lngUBMainMenu As Integer

        lngUBMainMenu = cDrawPicture.GetUbound(MainMenuArray, 0)
        ReDim tmpShortCutKeysArray(0 To lngUBMainMenu, 0 To m_MaxSubMenuIndex)

        For i = 0 To lngUBMainMenu
            For j = 0 To m_MaxSubMenuIndex
                tmpShortCutKeysArray(i, j) = Keys.None
            Next
        Next
    End Sub

    ''' <summary>
    ''' Formats a key value for display as modifiers then base key, each in brackets and joined by "
    ''' + ", modifiers always in the order Ctrl, Alt, Shift. Examples: Keys.Control Or Keys.N gives
    ''' "[Ctrl] + [N]", Keys.Alt Or Keys.F3 gives "[Alt] + [F3]", Keys.Shift Or Keys.D5 gives
    ''' "[Shift] + [5]".
    ''' </summary>
    Public Function GetKeyString(ByVal KeyData As Keys) As String
        Dim resAll As String, KeyOnly As String
        Dim resKey As Keys

        resAll = String.Empty
        ' Masks off the modifier bits, leaving only the base key code.
        resKey = KeyData And Keys.KeyCode

        ' No base key means no text: Keys.None and a value made of modifiers alone, such as
        ' Keys.Control, both return an empty string.
        If resKey = Keys.None Then
            GetKeyString = String.Empty
            Exit Function
        End If

        If (KeyData And Keys.Control) = Keys.Control Then
            resAll = "[Ctrl] + "
        End If
        If (KeyData And Keys.Alt) = Keys.Alt Then
            resAll = resAll & "[Alt] + "
        End If
        If (KeyData And Keys.Shift) = Keys.Shift Then
            resAll = resAll & "[Shift] + "
        End If

        ' Arrow keys become arrow symbols and top-row digits D0 to D9 become bare digits; every
        ' other key uses its enum name, so F12 shows as F12 and NumPad3 as NumPad3.
        Select Case resKey
            Case Keys.Left
                KeyOnly = "←"
            Case Keys.Right
                KeyOnly = "→"
            Case Keys.Up
                KeyOnly = "↑"
            Case Keys.Down
                KeyOnly = "↓"
            Case Keys.D0
                KeyOnly = "0"
            Case Keys.D1
                KeyOnly = "1"
            Case Keys.D2
                KeyOnly = "2"
            Case Keys.D3
                KeyOnly = "3"
            Case Keys.D4
                KeyOnly = "4"
            Case Keys.D5
                KeyOnly = "5"
            Case Keys.D6
                KeyOnly = "6"
            Case Keys.D7
                KeyOnly = "7"
            Case Keys.D8
                KeyOnly = "8"
            Case Keys.D9
                KeyOnly = "9"
            Case Else
                KeyOnly = resKey.ToString
        End Select
        resAll = resAll & "[" & KeyOnly & "]"
        GetKeyString = resAll
        Exit Function

    End Function

    ''' <summary>
    ''' Maps a zero-based letter index to its key code by offset from Keys.A: 2 gives C (67), 25
    ''' gives Z. Index is expected in 0..25; outside that range the sum is still cast to Keys.
    ''' </summary>
    Public Function GetAlphabetKeys(ByVal Index As Integer) As Keys
        ' 0+65='A'
        Dim tmpKeys As Keys

        tmpKeys = CType(Index + Keys.A, Keys)

        GetAlphabetKeys = tmpKeys
    End Function

    ''' <summary>
    ''' Inverse of GetAlphabetKeys: Keys.C gives 2. The subtraction uses the whole value, so pass
    ''' the bare key code; Keys.Control Or Keys.C would give 131074.
    ''' </summary>
    Public Function GetAlphabetIndex(ByVal tmpKeys As Keys) As Integer
        GetAlphabetIndex = tmpKeys - Keys.A
    End Function

    ''' <summary>
    ''' Maps a digit 0..9 to the top-row digit key: AscW("0"c) is 48, the value of Keys.D0, so 5
    ''' gives 53, which is Keys.D5.
    ''' </summary>
    Public Function GetNumKeys(ByVal Index As Integer) As Keys
        ' 0+'0'
        Dim tmpKeys As Keys

        tmpKeys = CType(AscW("0"c) + Index, Keys)

        GetNumKeys = tmpKeys
    End Function

    ''' <summary>
    ''' Inverse of GetNumKeys: Keys.D7 gives 7; numeric-keypad keys have other codes and do not map
    ''' into 0..9.
    ''' </summary>
    Public Function GetNumIndex(ByVal tmpKeys As Keys) As Integer
        GetNumIndex = tmpKeys - Keys.D0
    End Function

    ''' <summary>
    ''' Maps a zero-based index to a function key by offset from Keys.F1 (112): 4 gives F5, 11 gives
    ''' F12 (123).
    ''' </summary>
    Public Function GetFKeys(ByVal Index As Integer) As Keys
        ' 0+112=F1
        Dim tmpKeys As Keys

        tmpKeys = CType(Index + Keys.F1, Keys)

        GetFKeys = tmpKeys
    End Function

    ''' <summary>
    ''' Inverse of GetFKeys: Keys.F5 gives 4; pass the key without modifier bits.
    ''' </summary>
    Public Function GetFIndex(ByVal tmpKeys As Keys) As Integer
        GetFIndex = tmpKeys - Keys.F1
    End Function
    ''' <summary>
    ''' Maps an index to an arrow key by offset from Keys.Left (37); the codes run Left 37, Up 38,
    ''' Right 39, Down 40, so 0..3 give Left, Up, Right, Down, an order different from the Select
    ''' Case in GetKeyString.
    ''' </summary>
    Public Function GetArrowKeys(ByVal Index As Integer) As Keys
        ' 0+←
        Dim tmpKeys As Keys

        tmpKeys = CType(Index + Keys.Left, Keys)

        GetArrowKeys = tmpKeys
    End Function

    ''' <summary>
    ''' Inverse of GetArrowKeys: Keys.Down gives 3, Keys.Up gives 1.
    ''' </summary>
    Public Function GetArrowIndex(ByVal tmpKeys As Keys) As Integer
        GetArrowIndex = tmpKeys - Keys.Left
    End Function
    ''' <summary>
    ''' Removes every shortcut from the menus by applying an all-None table built on the spot,
    ''' leaving m_ShortCutKeysArray untouched so SetShortCutKeysCommand can bring the keys back. It
    ''' also hides the shortcut text of the three mnuTextSetting2x items on Thumbnail and, when
    ''' shown, frmAlbum; this module assigns those items no key.
    ''' </summary>
    Public Sub ResetShortCutKeysCommand()
        Dim tmpShortCutKeysArray(,) As Keys = Nothing

        Call SetInitialShortCutKeys(tmpShortCutKeysArray)
        Call SetShortCutKeysToCommand(tmpShortCutKeysArray)
        With Thumbnail
            .mnuTextSetting21.ShowShortcutKeys = False
            .mnuTextSetting22.ShowShortcutKeys = False
            .mnuTextSetting23.ShowShortcutKeys = False
        End With
        ' frmAlbum is only touched when cAlbum1 reports it shown.
        If cAlbum1.IsFormShown("frmAlbum") Then
            With frmAlbum
                .mnuTextSetting21.ShowShortcutKeys = False
                .mnuTextSetting22.ShowShortcutKeys = False
                .mnuTextSetting23.ShowShortcutKeys = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' Applies m_ShortCutKeysArray to both forms' menus and turns the shortcut text of the three
    ''' mnuTextSetting2x items back on, undoing ResetShortCutKeysCommand.
    ''' </summary>
    Public Sub SetShortCutKeysCommand()
        Call SetShortCutKeysToCommand(m_ShortCutKeysArray)
        With Thumbnail
            .mnuTextSetting21.ShowShortcutKeys = True
            .mnuTextSetting22.ShowShortcutKeys = True
            .mnuTextSetting23.ShowShortcutKeys = True
        End With
        If cAlbum1.IsFormShown("frmAlbum") Then
            With frmAlbum
                .mnuTextSetting21.ShowShortcutKeys = True
                .mnuTextSetting22.ShowShortcutKeys = True
                .mnuTextSetting23.ShowShortcutKeys = True
            End With
        End If
    End Sub

    ''' <summary>
    ''' Copies one key table onto the menu items, one assignment per cell, walking each row from
    ''' position 0 in the order SetSubMenuArray wrote the captions. Rows 0 to 7 go to the Thumbnail
    ''' form; row 4 is then also applied to frmAlbum's menu when that form is shown. Any exception,
    ''' such as a table narrower than position 62, is shown in a message box and the remaining items
    ''' keep their old keys.
    ''' </summary>
    Public Sub SetShortCutKeysToCommand(ByVal tmpShortCutKeysArray(,) As Keys)
        Dim intIndex As Integer, intMenuIndex As Integer

        Try
            With Thumbnail
                '-----File(Main Menu Index=0)
                intMenuIndex = 0
                intIndex = 0
                ' File positions 0 to 7 in caption order; default keys Ctrl+N, Ctrl+O and Ctrl+S
                ' sit at 0 to 2 and Ctrl+P at 5.
                .mnuNewAlbum0新規アルバムを作成.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuNewAlbum1アルバムを開く.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuNewAlbum2アルバムを上書き保存.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuNewAlbum3アルバムを名前を付けて保存.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuNewAlbum5アルバムを印刷プレビュー.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuNewAlbum6アルバムを印刷.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuNewAlbum7アルバムをExcel保存.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuPicturePLusObjectSave.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)

                '-----Display(Main Menu Index=1)
                intMenuIndex = 1
                intIndex = 0
                ' Display positions 0 to 6 are the screen modes with default F1 to F7; F3 and F4
                ' here are the keys RemoveTempSubMenuKeys clears and SetTempSubMenuKeys restores.
                .画面モード1ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .画面モード2ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .画面モード3ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .画面モード4ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .画面モード5ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .画面モード6ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .画面モード7ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .フォルダ欄表示非表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .サムネイル欄表示非表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .アルバム欄表示非表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)

                '-----Folder(Main Menu Index=2)
                intMenuIndex = 2
                intIndex = 0
                .お気に入りフォルダ欄表示非表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .お気に入りフォルダに登録ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .登録フォルダの表示移動削除ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .フォルダ内画像枚数表示非表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .フォルダの名前変更ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .新規フォルダの作成ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .フォルダの削除ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .フォルダの表示更新ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)

                '-----Thumbnail(Main Menu Index=3)
                intMenuIndex = 3
                intIndex = 0
                ' Thumbnail positions 0 to 29 follow the caption order; position 23 carries the
                ' default Shift+F2.
                .サムネイル表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .カタログ表示1ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .カタログ表示2ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .リスト表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuAllSelect.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuSortItem0名前順.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuSortItem1撮影日順.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuSortItem2更新日順.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuSortItem3サイズ順.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuSortItem4拡張子順.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuSortItem5ソートなし.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuByInc.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuByDec.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuDate.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuBigger.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuSmaller.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuThumbnailPrint.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .サムネイル画像の表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1

                .サムネイルExif撮影情報表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1

                .サムネイルクリップボードにコピーToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .サムネイル撮影位置の表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .サムネイルフォルダ内画像の一括リサイズToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1

                ':追加
                .アルバム追加済チェックToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1

                .名前の変更ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .ファイル名の一括リネームMToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1

                .mnuThumbNailAutolevel.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuLeft90RotateSave.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuRight90RotateSave.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuThumbNailPicEdit.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuThumbNailRefresh.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1

                '-----Album(Main Menu Index=4)
                intMenuIndex = 4
                intIndex = 0
                ' Album positions 0 to 24 run in caption order through display modes, page moves,
                ' page edits, search and photo sort.
                .単ページ表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .複ページ表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .見開き表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .アルバム欄一覧表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .ページビュー表示非表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .三段表示TToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .五段表示FToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuSubAlbum10.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuSubAlbum11.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuSubAlbum12.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuSubAlbum13.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuByPageWidth.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuByPageHeight.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuAlbumPageMove0.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuAlbumPageMove1.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuAlbumPageMove2.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuAlbumPageMove3.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuAlbumPageMove4.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1

                .mnuSubAlbum20.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuPageMove3.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuPageCut3.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuPasteForward3.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuPasteBackward3.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1

                ':追加
                .mnuSearchAndReplace.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .アルバム写真の並び替えToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1

                ' Skips positions 25 to 29, the five empty captions in SetSubMenuArray, so
                ' mnuSubAlbum21 reads position 30.
                intIndex = intIndex + 1
                intIndex = intIndex + 1
                intIndex = intIndex + 1
                intIndex = intIndex + 1
                intIndex = intIndex + 1

                .mnuSubAlbum21.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuSubAlbum22.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuSubAlbum23.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuSubAlbum25.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuSubAlbum26.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuSubAlbum27.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                ' Positions 36 and 37 carry the default Ctrl+L and Ctrl+R.
                .mnuPictureViewChange0.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuPictureViewChange1.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuPictureViewChange2.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuPictureViewChange3.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuPictureViewChange4.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuPicMoveForward.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuPicMoveBackward.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1

                .アルバム写真欄の形状縦横比変更ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .アルバム画像を写真欄一杯に拡大するToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .アルバム撮影日等の挿入削除ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .アルバム単語登録ﾘｽﾄ表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .アルバム撮影位置を表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1

                ' Position 48 (default Alt+F3) is given to all three items here before the index
                ' moves on.
                .前写真のタイトルコメントヘッダフッタ情報を入力ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                .mnuHFContentsEdit0.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                .mnuTextSetting10.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                ' Position 49, default Alt+F4.
                .前写真の豆図を貼り付けToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1

                .一行ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .二行ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .コメント欄の配置を左右逆にするToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuYellowTag.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuRedTag.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuAlbumTagCut.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuAlbumTagCopy.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuAlbumTagPaste.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuAlbumDeleteThisTag.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuAlbumAllTagDelete.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1

                ' Positions 60 to 62: undo (Ctrl+Z), redo (Ctrl+Y) and the photo-only save, the
                ' last Album cell.
                .アンドゥToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .リドゥToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuPicturePLusObjectSave2.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)

                '-----Options(Main Menu Index=5)
                intMenuIndex = 5
                intIndex = 0
                ' Options, Window and Help rows have no default keys but are still copied, so
                ' non-default values in the table reach these items.
                .mnuOptionSetting.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuTempFolderSetting.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .バックアップ設定アルバムToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)

                '-----Window(Main Menu Index=6)
                intMenuIndex = 6
                intIndex = 0
                .mnuSplitAlbum0.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .mnuSplitAlbum1.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)

                '-----Help(Main Menu Index=7)
                intMenuIndex = 7
                intIndex = 0
                .mnuPhotomasterHelp.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .バージョン情報ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .ホームページにＧＯToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                intIndex = intIndex + 1
                .最新バージョンをチェックするToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)

            End With

            ' frmAlbum repeats the Album row with its own item names at the same positions,
            ' including the skipped 25 to 29 and the triple use of position 48.
            If cAlbum1.IsFormShown("frmAlbum") Then
                With frmAlbum
                    intMenuIndex = 4
                    intIndex = 0
                    .mnuSinglePage.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuSingle_DoublePage.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuDoublePage.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .アルバム欄一覧表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .ページビュー表示非表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .三段表示TToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .五段表示FToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1

                    .mnuSubAlbum10.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuSubAlbum11.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuSubAlbum12.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuSubAlbum13.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuByPageWidth.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuByPageHeight.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuAlbumPageMove0.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuAlbumPageMove1.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuAlbumPageMove2.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuAlbumPageMove3.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuAlbumPageMove4.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1

                    .mnuSubAlbum20.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuPageMove3.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuPageCut3.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuPasteForward3.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuPasteBackward3.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1

                    ':追加
                    .mnuSearchAndReplace.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .アルバム写真の並び替えToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1

                    intIndex = intIndex + 1
                    intIndex = intIndex + 1
                    intIndex = intIndex + 1
                    intIndex = intIndex + 1
                    intIndex = intIndex + 1

                    .mnuSubAlbum21.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuSubAlbum22.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuSubAlbum23.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuSubAlbum25.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuSubAlbum26.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuSubAlbum27.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuPictureViewChange0.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuPictureViewChange1.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuPictureViewChange2.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuPictureViewChange3.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuPictureViewChange4.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuPicMoveForward.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuPicMoveBackward.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1

                    .アルバム写真欄の形状縦横比変更ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .アルバム画像を写真欄一杯に拡大するToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .アルバム撮影日等の挿入削除ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .アルバム単語登録ﾘｽﾄ表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .アルバム撮影位置を表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1

                    .前写真のタイトルコメントヘッダフッタ情報を入力ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    .mnuHFContentsEdit0.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    .mnuTextSetting10.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .前写真の豆図を貼り付けToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1

                    .一行ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .二行ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .コメント欄の配置を左右逆にするToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuAlbumYellowTag.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuAlbumRedTag.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuAlbumTagCut.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuAlbumTagCopy.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuAlbumTagPaste.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuAlbumDeleteThisTag.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuAlbumAllTagDelete.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1

                    .アンドゥToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .リドゥToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                    intIndex = intIndex + 1
                    .mnuPicturePLusObjectSave2.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
                End With
            End If

        Catch ex As System.Exception
            ' Any exception in either form ends the whole update here; items already assigned keep
            ' their new keys.
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Applies only the Album row (row 4) to frmAlbum, with the same position order as the frmAlbum
    ''' block of SetShortCutKeysToCommand. Unlike that block it neither checks that frmAlbum is
    ''' shown nor catches exceptions, so failures reach the caller.
    ''' </summary>
    Public Sub SetShortCutkeysToCommandForfrmAlbum(ByVal tmpShortCutKeysArray(,) As Keys)
        Dim intIndex As Integer, intMenuIndex As Integer

        With frmAlbum
            intMenuIndex = 4
            intIndex = 0
            .mnuSinglePage.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuSingle_DoublePage.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuDoublePage.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .アルバム欄一覧表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .ページビュー表示非表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .三段表示TToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .五段表示FToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1

            .mnuSubAlbum10.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuSubAlbum11.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuSubAlbum12.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuSubAlbum13.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuByPageWidth.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuByPageHeight.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuAlbumPageMove0.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuAlbumPageMove1.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuAlbumPageMove2.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuAlbumPageMove3.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuAlbumPageMove4.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1

            .mnuSubAlbum20.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuPageMove3.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuPageCut3.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuPasteForward3.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuPasteBackward3.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1

            ':追加
            .mnuSearchAndReplace.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .アルバム写真の並び替えToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1

            ' Positions 25 to 29 hold empty captions and have no item.
            intIndex = intIndex + 1
            intIndex = intIndex + 1
            intIndex = intIndex + 1
            intIndex = intIndex + 1
            intIndex = intIndex + 1

            .mnuSubAlbum21.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuSubAlbum22.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuSubAlbum23.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuSubAlbum25.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuSubAlbum26.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuSubAlbum27.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuPictureViewChange0.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuPictureViewChange1.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuPictureViewChange2.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuPictureViewChange3.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuPictureViewChange4.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuPicMoveForward.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuPicMoveBackward.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1

            .アルバム写真欄の形状縦横比変更ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .アルバム画像を写真欄一杯に拡大するToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .アルバム撮影日等の挿入削除ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .アルバム単語登録ﾘｽﾄ表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .アルバム撮影位置を表示ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1

            ' Position 48 feeds three items, as on the Thumbnail side.
            .前写真のタイトルコメントヘッダフッタ情報を入力ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            .mnuHFContentsEdit0.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            .mnuTextSetting10.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .前写真の豆図を貼り付けToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1

            .一行ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .二行ToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .コメント欄の配置を左右逆にするToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuAlbumYellowTag.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuAlbumRedTag.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuAlbumTagCut.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuAlbumTagCopy.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuAlbumTagPaste.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuAlbumDeleteThisTag.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuAlbumAllTagDelete.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1

            .アンドゥToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .リドゥToolStripMenuItem.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
            intIndex = intIndex + 1
            .mnuPicturePLusObjectSave2.ShortcutKeys = tmpShortCutKeysArray(intMenuIndex, intIndex)
        End With
    End Sub

    ''' <summary>
    ''' Sets or clears the shortcut of one menu item located by a ResetSubMenu record, on the
    ''' Thumbnail menu strip and, for the Album row, on frmAlbum as well; blnDelete True writes
    ''' Keys.None, False writes DropDownMenuKeys. The item is found by flattening the top-level
    ''' menu's drop-down: a leaf item takes one position, an item with its own drop-down takes one
    ''' position per child, and anything that is not a ToolStripMenuItem, such as a separator, takes
    ''' none.
    ''' </summary>
    Private Sub ChangeSubMenuShortCutKeys(ByVal tmpResetSubMenu As ResetSubMenu, ByVal blnDelete As Boolean)
        Dim i As Integer, j As Integer, lngUBMenu As Integer
        Dim mnuA As ToolStripMenuItem, mnuB As ToolStripMenuItem
        Dim lngDropDownMenuCounter As Integer, lngDropDownMenuMinIndex As Integer
        Dim intMenuIndex As Integer

        ' intMenuIndex is the flat position of the last item counted; -1 means none yet.
        intMenuIndex = -1
        ' Any exception, such as a top-level item that is not a ToolStripMenuItem, is caught with
        ' no action, and an exception in the Thumbnail walk also skips the frmAlbum walk.
        Try
            With Thumbnail.MenuStrip1
                ' A row beyond the strip's top-level item count leaves the Thumbnail menu
                ' unchanged.
                If tmpResetSubMenu.SubMenuIndex <= .Items.Count - 1 Then
                    mnuA = DirectCast(.Items(tmpResetSubMenu.SubMenuIndex), System.Windows.Forms.ToolStripMenuItem)
                    ' Count of direct drop-down entries, separators included; separators are
                    ' filtered out by the type test below.
                    lngUBMenu = mnuA.DropDownItems.Count
                    For i = 0 To lngUBMenu - 1
                        If TypeOf (mnuA.DropDownItems(i)) Is ToolStripMenuItem Then
                            mnuB = DirectCast(mnuA.DropDownItems(i), ToolStripMenuItem)
                            'DropdownMenuの数をCheck
                            lngDropDownMenuCounter = mnuB.DropDownItems.Count
                            ' Worked example: a drop-down of leaf A, a separator, B with four
                            ' children, then leaf C. A takes position 0, the separator is skipped,
                            ' B covers positions 1 to 4 with lngDropDownMenuMinIndex 1, and C
                            ' takes 5. Target 3 falls in B's range and sets B's child 3 - 1 = 2;
                            ' target 5 reaches C.
                            If lngDropDownMenuCounter > 0 Then 'DropdownMenu
                                ' The child block covers the positions just after the last counted
                                ' one up to intMenuIndex plus the child count.
                                lngDropDownMenuMinIndex = intMenuIndex + 1
                                intMenuIndex = intMenuIndex + lngDropDownMenuCounter
                                If tmpResetSubMenu.DropDownMenuIndex <= intMenuIndex Then
                                    ' Confirms the target lies inside this child block before
                                    ' indexing into it; the offset from lngDropDownMenuMinIndex is
                                    ' the child's index.
                                    If (tmpResetSubMenu.DropDownMenuIndex - lngDropDownMenuMinIndex >= 0) And (tmpResetSubMenu.DropDownMenuIndex - lngDropDownMenuMinIndex <= lngDropDownMenuCounter - 1) Then
                                        If blnDelete Then
                                            DirectCast(mnuB.DropDownItems(tmpResetSubMenu.DropDownMenuIndex - lngDropDownMenuMinIndex), ToolStripMenuItem).ShortcutKeys = Keys.None
                                        Else
                                            DirectCast(mnuB.DropDownItems(tmpResetSubMenu.DropDownMenuIndex - lngDropDownMenuMinIndex), ToolStripMenuItem).ShortcutKeys = tmpResetSubMenu.DropDownMenuKeys
                                        End If
                                        ' Stops after the single item is changed.
                                        Exit For
                                    End If
                                End If
                            Else
                                ' A leaf takes exactly one position.
                                intMenuIndex = intMenuIndex + 1
                                ' Items are counted in order, so the first leaf whose running
                                ' position reaches the target is the one at that position.
                                If tmpResetSubMenu.DropDownMenuIndex <= intMenuIndex Then
                                    If blnDelete Then
                                        DirectCast(mnuA.DropDownItems(i), ToolStripMenuItem).ShortcutKeys = Keys.None
                                    Else
                                        DirectCast(mnuA.DropDownItems(i), ToolStripMenuItem).ShortcutKeys = tmpResetSubMenu.DropDownMenuKeys
                                    End If
                                    Exit For
                                End If
                            End If
                        End If
                    Next i
                End If
            End With
            ' Restarts the flat count for the frmAlbum walk.
            intMenuIndex = -1
            If cAlbum1.IsFormShown("frmAlbum") Then
                ' Only Album row records are mirrored, because frmAlbum carries just the Album
                ' menu keys.
                If tmpResetSubMenu.SubMenuIndex = 4 Then
                    With frmAlbum.MenuStrip1
                        ' On frmAlbum the Album menu is top-level item 2. tmpResetSubMenu is a
                        ' ByVal copy of the structure, so this change does not alter the caller's
                        ' record.
                        tmpResetSubMenu.SubMenuIndex = 2
                        mnuA = DirectCast(.Items(tmpResetSubMenu.SubMenuIndex), System.Windows.Forms.ToolStripMenuItem)

                        lngUBMenu = mnuA.DropDownItems.Count
                        ' Same flat counting as the Thumbnail walk, applied to frmAlbum's Album
                        ' drop-down.
                        For j = 0 To lngUBMenu - 1
                            If TypeOf (mnuA.DropDownItems(j)) Is ToolStripMenuItem Then
                                mnuB = DirectCast(mnuA.DropDownItems(j), ToolStripMenuItem)
                                'DropdownMenuの数をCheck
                                lngDropDownMenuCounter = mnuB.DropDownItems.Count
                                If lngDropDownMenuCounter > 0 Then 'DropdownMenu
                                    lngDropDownMenuMinIndex = intMenuIndex + 1
                                    intMenuIndex = intMenuIndex + lngDropDownMenuCounter
                                    If tmpResetSubMenu.DropDownMenuIndex <= intMenuIndex Then
                                        If (tmpResetSubMenu.DropDownMenuIndex - lngDropDownMenuMinIndex >= 0) And (tmpResetSubMenu.DropDownMenuIndex - lngDropDownMenuMinIndex <= lngDropDownMenuCounter - 1) Then
                                            If blnDelete Then
                                                DirectCast(mnuB.DropDownItems(tmpResetSubMenu.DropDownMenuIndex - lngDropDownMenuMinIndex), ToolStripMenuItem).ShortcutKeys = Keys.None
                                            Else
                                                DirectCast(mnuB.DropDownItems(tmpResetSubMenu.DropDownMenuIndex - lngDropDownMenuMinIndex), ToolStripMenuItem).ShortcutKeys = tmpResetSubMenu.DropDownMenuKeys
                                            End If
                                            Exit For
                                        End If
                                    End If
                                Else
                                    intMenuIndex = intMenuIndex + 1
                                    If tmpResetSubMenu.DropDownMenuIndex <= intMenuIndex Then
                                        If blnDelete Then
                                            DirectCast(mnuA.DropDownItems(j), ToolStripMenuItem).ShortcutKeys = Keys.None
                                        Else
                                            DirectCast(mnuA.DropDownItems(j), ToolStripMenuItem).ShortcutKeys = tmpResetSubMenu.DropDownMenuKeys
                                        End If
                                        Exit For
                                    End If
                                End If
                            End If
                        Next j
                    End With
                End If
            End If
        Catch
        End Try
    End Sub

End Module
End Namespace

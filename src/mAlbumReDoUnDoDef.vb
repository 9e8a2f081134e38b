' Keeps the shared undo/redo state of the album window and turns it into the enabled state and
' tooltips of its undo and redo toolbar buttons. ReDoUnDoSet flushes a pending format change into
' the history through mAlbumReDoUnDoReserve, and ResetReDoUnDoAlbumGroup empties the history of
' one group or of all groups. Both finish by calling SetAlbumReDoUnDoToolTipText. That routine
' asks mAlbumReDoUnDo about the displayed group, found by mapping the current tab through
' cAlbumMultiShow.GetAlbumIndex, and labels each button with GetKindName of the next step. The
' module-level flags are shared with mAlbumReDoUnDoReserve, which reads and resets them.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' アルバム画面のリドゥ・アンドゥーの定義と状態。
    ''' </summary>
    Module mAlbumReDoUnDoDef

        ''' <summary>
        ''' 記録した操作の種類（ツールチップの表示に使う）
        ''' </summary>
        Public Enum EnumAlbumReDoUnDoKind As Integer
            ''' <summary>
            ''' Members after MM_Initial take consecutive values from 1 in declaration order, so
            ''' inserting or reordering a member changes the numbers of all later ones. MM_Initial
            ''' marks a baseline state and has no name of its own in GetKindName.
            ''' </summary>
            MM_Initial = 0
            MM_Title
            MM_Comment
            MM_Header
            MM_Footer
            MM_Mamezu
            MM_MamezuStyle
            MM_Format
            MM_Keisen
            MM_Yohaku
            MM_PageNum
            MM_PicAdd
            MM_PicDelete
            MM_PicCut
            MM_PicPaste
            MM_PicMove
            MM_PicInfo
            MM_PicnRatio
            MM_PictureFit
            MM_BlankPicInsert
            MM_L90Rotate
            MM_R90Rotate
            MM_180Rotate
            MM_LRInvert
            MM_UDInvert
            MM_SATUEIBI
            MM_Tag
            MM_RegWord
            MM_Cover
            MM_CommentInfo
            MM_LayoutSetting
            MM_AlbumShowMode
            MM_AlbumAdd
            MM_AlbumSort
            MM_PageAdd
            MM_PageInsert
            MM_PageDelete
            MM_PageChange
            MM_PageTurn
            MM_PageMove
            MM_PageCut
            MM_PagePaste
            MM_PageInfo
            MM_OneGroupeDelete
            MM_GroupMove
            MM_GroupCopy
        End Enum

        ''' <summary>
        ''' 直前に行った操作がアンドゥーかリドゥか
        ''' </summary>
        Public Enum EnumReDoUnDo As Integer
            MM_None = 0
            MM_UnDo = 1
            MM_ReDo = 2
        End Enum

        Public m_MaxReDoUnDoCount As Integer = 30          '記録する最大の操作数
        Public m_FlagReDoUnDoSetted As Boolean             'リドゥ・アンドゥーの基準が設定済み
        ''' <summary>
        ''' Cleared by ReDoUnDoSet, ResetReDoUnDoAlbumGroup and both Reserve routines, so a pending
        ''' format change is either recorded once or discarded.
        ''' </summary>
        Public m_FlagTextFormatChanged As Boolean          'まだ記録していない書式の変更がある
        Public m_FlagKeyDown As Boolean                    '文字入力中（キーが押された）

        ''' <summary>
        ''' 書式変更などでまだ記録していない変更があれば、ひとつの操作として記録する。
        ''' その後、ボタンの有効・無効を更新する。
        ''' </summary>
        Public Sub ReDoUnDoSet()
            ' Clearing the flag before the call keeps it cleared even if ReserveAlbumReDoUnDo
            ' returns early for a negative tab index, so a later call does not record the same
            ' change again.
            If m_FlagTextFormatChanged Then
                m_FlagTextFormatChanged = False
                ' The pending change is stored under m_PendingKind, the kind chosen by the last
                ' SetUnDoToolStripButtonText call.
                mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoReserve.m_PendingKind, 0, 0)
            End If
            ' Runs whether or not anything was recorded, so calling ReDoUnDoSet with no pending
            ' change simply refreshes the buttons.
            SetAlbumReDoUnDoToolTipText()
        End Sub

        ''' <summary>
        ''' グループ（タブ）TabIndex のリドゥ・アンドゥー情報を消す。-1 ならすべてのグループ。
        ''' </summary>
        Public Sub ResetReDoUnDoAlbumGroup(ByVal TabIndex As Integer)
            ' -1 empties every group's history. Any other value is first mapped from tab position
            ' to album index, because the history is addressed by album index, not by tab.
            If TabIndex = -1 Then
                mAlbumReDoUnDo.ClearAll()
            Else
                mAlbumReDoUnDo.Clear(cAlbumMultiShow.GetAlbumIndex(TabIndex))
            End If
            ' A pending format change is discarded rather than recorded, and m_FlagReDoUnDoSetted
            ' is set even though no baseline state is pushed here.
            m_FlagTextFormatChanged = False
            m_FlagReDoUnDoSetted = True
            SetAlbumReDoUnDoToolTipText()
        End Sub

        ''' <summary>
        ''' 表示中のグループのリドゥ・アンドゥーの可否とツールチップをボタンに反映する。
        ''' </summary>
        Public Sub SetAlbumReDoUnDoToolTipText()
            ' Only the displayed tab is inspected, so after switching tabs this must be called
            ' again for the buttons to match the new group.
            Dim n As Integer = cAlbumMultiShow.GetAlbumIndex(cAlbumMultiShow.m_AlbumTabIndex)
            Dim CanUnDo As Boolean = mAlbumReDoUnDo.CanUnDo(n)
            Dim CanReDo As Boolean = mAlbumReDoUnDo.CanReDo(n)
            Dim strUnDo As String = "元に戻す"
            Dim strReDo As String = "やり直し"
            ' Example: with an undo step of kind MM_PicAdd and nothing to redo, the undo tip reads
            ' 元に戻す(写真の追加), and the redo tip stays the bare やり直し with its button disabled.
            If CanUnDo Then strUnDo = strUnDo & "(" & GetKindName(mAlbumReDoUnDo.GetUnDoKind(n)) & ")"
            If CanReDo Then strReDo = strReDo & "(" & GetKindName(mAlbumReDoUnDo.GetReDoKind(n)) & ")"
            ' The buttons are Friend, which late binding does not reach: the form's type is named.
            Dim tsb As ToolStripButton = Nothing
            Dim tsbR As ToolStripButton = Nothing
            ' When the album form is neither a Thumbnail nor a frmAlbum, or is Nothing, tsb stays
            ' Nothing and the buttons are left unchanged.
            If TypeOf cAlbum1.m_AlbumForm Is Thumbnail Then
                tsb = DirectCast(cAlbum1.m_AlbumForm, Thumbnail).アンドゥToolStripButton
                tsbR = DirectCast(cAlbum1.m_AlbumForm, Thumbnail).リドゥToolStripButton
            ElseIf TypeOf cAlbum1.m_AlbumForm Is frmAlbum Then
                tsb = DirectCast(cAlbum1.m_AlbumForm, frmAlbum).アンドゥToolStripButton
                tsbR = DirectCast(cAlbum1.m_AlbumForm, frmAlbum).リドゥToolStripButton
            End If
            ' Both buttons are assigned in the same branch, so checking tsb alone is enough to
            ' know that tsbR is set too.
            If tsb IsNot Nothing Then
                tsb.Enabled = CanUnDo
                tsb.ToolTipText = strUnDo
                tsbR.Enabled = CanReDo
                tsbR.ToolTipText = strReDo
            End If
        End Sub

        ''' <summary>
        ''' Maps a recorded kind to the Japanese label shown inside the button tooltips. MM_Initial
        ''' and any value outside the enum fall through to the generic 操作.
        ''' </summary>
        Public Function GetKindName(ByVal Kind As EnumAlbumReDoUnDoKind) As String
            Select Case Kind
                Case EnumAlbumReDoUnDoKind.MM_Title : Return "タイトル"
                Case EnumAlbumReDoUnDoKind.MM_Comment : Return "コメント"
                Case EnumAlbumReDoUnDoKind.MM_Header : Return "ヘッダ"
                Case EnumAlbumReDoUnDoKind.MM_Footer : Return "フッタ"
                Case EnumAlbumReDoUnDoKind.MM_Mamezu : Return "豆図"
                Case EnumAlbumReDoUnDoKind.MM_MamezuStyle : Return "豆図の書式"
                Case EnumAlbumReDoUnDoKind.MM_Format : Return "書式"
                Case EnumAlbumReDoUnDoKind.MM_Keisen : Return "罫線"
                Case EnumAlbumReDoUnDoKind.MM_Yohaku : Return "余白"
                Case EnumAlbumReDoUnDoKind.MM_PageNum : Return "ページ番号"
                Case EnumAlbumReDoUnDoKind.MM_PicAdd : Return "写真の追加"
                Case EnumAlbumReDoUnDoKind.MM_PicDelete : Return "写真の削除"
                Case EnumAlbumReDoUnDoKind.MM_PicCut : Return "写真の切り取り"
                Case EnumAlbumReDoUnDoKind.MM_PicPaste : Return "写真の貼り付け"
                Case EnumAlbumReDoUnDoKind.MM_PicMove : Return "写真の移動"
                Case EnumAlbumReDoUnDoKind.MM_PicInfo : Return "写真情報"
                Case EnumAlbumReDoUnDoKind.MM_PicnRatio : Return "写真の縮小拡大"
                Case EnumAlbumReDoUnDoKind.MM_PictureFit : Return "写真の枠合わせ"
                Case EnumAlbumReDoUnDoKind.MM_BlankPicInsert : Return "空白の挿入"
                Case EnumAlbumReDoUnDoKind.MM_L90Rotate : Return "左90度回転"
                Case EnumAlbumReDoUnDoKind.MM_R90Rotate : Return "右90度回転"
                Case EnumAlbumReDoUnDoKind.MM_180Rotate : Return "180度回転"
                Case EnumAlbumReDoUnDoKind.MM_LRInvert : Return "左右反転"
                Case EnumAlbumReDoUnDoKind.MM_UDInvert : Return "上下反転"
                Case EnumAlbumReDoUnDoKind.MM_SATUEIBI : Return "撮影日"
                Case EnumAlbumReDoUnDoKind.MM_Tag : Return "付箋"
                Case EnumAlbumReDoUnDoKind.MM_RegWord : Return "登録語"
                Case EnumAlbumReDoUnDoKind.MM_Cover : Return "表紙"
                Case EnumAlbumReDoUnDoKind.MM_CommentInfo : Return "写真の編集"
                Case EnumAlbumReDoUnDoKind.MM_LayoutSetting : Return "レイアウト設定"
                Case EnumAlbumReDoUnDoKind.MM_AlbumShowMode : Return "表示方法"
                Case EnumAlbumReDoUnDoKind.MM_AlbumAdd : Return "アルバムの追加"
                Case EnumAlbumReDoUnDoKind.MM_AlbumSort : Return "写真の並べ替え"
                Case EnumAlbumReDoUnDoKind.MM_PageAdd : Return "ページの追加"
                Case EnumAlbumReDoUnDoKind.MM_PageInsert : Return "ページの挿入"
                Case EnumAlbumReDoUnDoKind.MM_PageDelete : Return "ページの削除"
                Case EnumAlbumReDoUnDoKind.MM_PageChange : Return "ページの入れ替え"
                Case EnumAlbumReDoUnDoKind.MM_PageTurn : Return "ページの反転"
                Case EnumAlbumReDoUnDoKind.MM_PageMove : Return "ページの移動"
                Case EnumAlbumReDoUnDoKind.MM_PageCut : Return "ページの切り取り"
                Case EnumAlbumReDoUnDoKind.MM_PagePaste : Return "ページの貼り付け"
                Case EnumAlbumReDoUnDoKind.MM_PageInfo : Return "ページ情報"
                Case EnumAlbumReDoUnDoKind.MM_OneGroupeDelete : Return "グループ内全消去"
                Case EnumAlbumReDoUnDoKind.MM_GroupMove : Return "グループの移動"
                Case EnumAlbumReDoUnDoKind.MM_GroupCopy : Return "グループの複写"
                Case Else : Return "操作"
            End Select
        End Function

    End Module
End Namespace

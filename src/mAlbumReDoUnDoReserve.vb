' Records the album window's undo history per group: after an operation, a state is pushed through
' mAlbumReDoUnDo.Push, keyed by the album index that cAlbumMultiShow.GetAlbumIndex gives for a
' tab. For the displayed tab, its working data is first written back with
' AlbumMultiShowRestoreData. ReserveInitialReDoUnDo replaces a group's history with a single
' MM_Initial baseline. SetUnDoToolStripButtonText flushes any earlier pending format change and
' picks m_PendingKind, the kind under which ReDoUnDoSet records the next one. Both Reserve
' routines clear m_FlagTextFormatChanged and set m_FlagReDoUnDoSetted after pushing.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' アルバム画面の操作をリドゥ・アンドゥー用に記録する。
    ''' 記録は操作の後の状態で、ReserveInitialReDoUnDo が最初の状態（基準）を記録する。
    ''' </summary>
    Module mAlbumReDoUnDoReserve

        ''' <summary>
        ''' SetUnDoToolStripButtonText で指定され、まだ記録していない書式変更の種類
        ''' </summary>
        Public m_PendingKind As mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind = mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Format

        ''' <summary>
        ''' 操作の後の、タブ TabIndex のグループの状態を一段記録する。StartNum、EndNum は操作の
        ''' 対象範囲（写真番号またはページ番号）で、記録には影響しない。
        ''' </summary>
        Public Sub ReserveAlbumReDoUnDo(ByVal TabIndex As Integer, ByVal Kind As mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind, _
                                        Optional ByVal StartNum As Integer = 0, Optional ByVal EndNum As Integer = 0, _
                                        Optional ByVal FlagAllGroup As Boolean = False)
            ' A negative tab index records nothing and leaves both flags and the buttons as they
            ' were.
            If TabIndex < 0 Then Exit Sub
            '表示中のグループは公開変数の内容を先に保存する
            If TabIndex = cAlbumMultiShow.m_AlbumTabIndex Then
                cAlbumMultiShow.AlbumMultiShowRestoreData(TabIndex, True)
            End If
            Dim n As Integer = cAlbumMultiShow.GetAlbumIndex(TabIndex)
            ' Example: the first operation on a group whose history is empty, say MM_PicAdd, is
            ' pushed as MM_Initial, so it becomes the base and its Kind is dropped. Every later
            ' push keeps its own Kind.
            If mAlbumReDoUnDo.CanUnDo(n) = False AndAlso mAlbumReDoUnDo.IsEmpty(n) Then
                '基準がない場合は、変更後の状態を基準とする
                mAlbumReDoUnDo.Push(n, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Initial)
            Else
                mAlbumReDoUnDo.Push(n, Kind)
            End If
            mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False
            mAlbumReDoUnDoDef.m_FlagReDoUnDoSetted = True
            ' Tooltips describe only the displayed group, so pushing to a background tab does not
            ' touch the buttons.
            If TabIndex = cAlbumMultiShow.m_AlbumTabIndex Then
                mAlbumReDoUnDoDef.SetAlbumReDoUnDoToolTipText()
            End If
        End Sub

        ''' <summary>
        ''' 新規作成・ファイルを開いたあとの状態を基準として記録する。-1 ならすべてのグループ。
        ''' </summary>
        Public Sub ReserveInitialReDoUnDo(ByVal TabIndex As Integer)
            ' For all groups, the displayed one is saved back once; then every tab from 0 to
            ' m_AlbumTabNum - 1 has its history cleared and a lone MM_Initial pushed. With no tabs
            ' the loop does nothing.
            If TabIndex = -1 Then
                cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)
                For i As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                    Dim n As Integer = cAlbumMultiShow.GetAlbumIndex(i)
                    mAlbumReDoUnDo.Clear(n)
                    mAlbumReDoUnDo.Push(n, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Initial)
                Next
            Else
                ' Only the displayed group is saved back before the push; other tabs are pushed
                ' without saving.
                If TabIndex = cAlbumMultiShow.m_AlbumTabIndex Then
                    cAlbumMultiShow.AlbumMultiShowRestoreData(TabIndex, True)
                End If
                Dim n As Integer = cAlbumMultiShow.GetAlbumIndex(TabIndex)
                mAlbumReDoUnDo.Clear(n)
                mAlbumReDoUnDo.Push(n, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Initial)
            End If
            mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False
            mAlbumReDoUnDoDef.m_FlagReDoUnDoSetted = True
            ' Unlike ReserveAlbumReDoUnDo, this refreshes the buttons even when a background tab
            ' was reset.
            mAlbumReDoUnDoDef.SetAlbumReDoUnDoToolTipText()
        End Sub

        ''' <summary>
        ''' これから書式などを変更する部分を指定する。変更は m_FlagTextFormatChanged が立った後、
        ''' ReDoUnDoSet で記録される。
        ''' </summary>
        Public Sub SetUnDoToolStripButtonText(ByVal PHFTC As cPublicVar.EnumPHFTC)
            '前の部分の書式変更がまだ記録されていなければ先に記録する
            If mAlbumReDoUnDoDef.m_FlagTextFormatChanged Then
                ' The earlier change is flushed before m_PendingKind is overwritten below;
                ' otherwise it would be recorded under the new part's kind.
                mAlbumReDoUnDoDef.ReDoUnDoSet()
            End If
            ' Example: mm_ExPic maps to MM_PicnRatio, and any part not listed falls back to
            ' MM_Format.
            Select Case PHFTC
                Case cPublicVar.EnumPHFTC.mm_TextHeader
                    m_PendingKind = mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Header
                Case cPublicVar.EnumPHFTC.mm_TextFooter
                    m_PendingKind = mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Footer
                Case cPublicVar.EnumPHFTC.mm_ExTitle
                    m_PendingKind = mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Title
                Case cPublicVar.EnumPHFTC.mm_ExComment
                    m_PendingKind = mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Comment
                Case cPublicVar.EnumPHFTC.mm_ExMamezu
                    m_PendingKind = mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_MamezuStyle
                Case cPublicVar.EnumPHFTC.mm_ExPic
                    m_PendingKind = mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PicnRatio
                Case Else
                    m_PendingKind = mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Format
            End Select
            ' The form is reached late-bound through Object, and any exception is swallowed,
            ' leaving the button unchanged. Only the undo button is touched: it is enabled in
            ' advance with the pending kind, even though nothing has been recorded yet.
            Try
                Dim frm As Object = cAlbum1.m_AlbumForm
                If frm IsNot Nothing Then
                    frm.アンドゥToolStripButton.Enabled = True
                    frm.アンドゥToolStripButton.ToolTipText = "元に戻す(" & mAlbumReDoUnDoDef.GetKindName(m_PendingKind) & ")"
                End If
            Catch
            End Try
        End Sub

    End Module
End Namespace

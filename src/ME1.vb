' Keeps one open list of picture numbers (m_Current), plus undo and redo lists of closed ones, and
' reads the modifier keys held during an add. AddME appends to the open list. ClearMEAll closes
' the open list onto the undo list and starts a new one. CanUndo and CanRedo only report whether
' those lists have entries. SetEnableUndoRedoMenu forwards to the album undo/redo tooltip code.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' 写真の追加（AddAtEnd）のまとめ記録：キーを押さずに追加を続けたときの追加の予定（ME）と、その取り消し・
    ''' やり直しの一覧。アルバムのリドゥ・アンドゥー（mAlbumReDoUnDo）とは別。
    ''' </summary>
    Module ME1

        ''' <summary>追加の操作で押されている修飾キー。</summary>
        Public Enum KeyStatus
            None = 0
            Shift = 1
            Control = 2
        End Enum

        ''' <summary>いま押されている修飾キー（Ctrl が Shift より優先）。</summary>
        Public ReadOnly Property KeyMode() As KeyStatus
            Get
                Dim k As Keys = Control.ModifierKeys
                If (k And Keys.Control) = Keys.Control Then Return KeyStatus.Control
                If (k And Keys.Shift) = Keys.Shift Then Return KeyStatus.Shift
                Return KeyStatus.None
            End Get
        End Property

        ''' <summary>1 件の追加の予定：Num はまだ追加していない写真の数。</summary>
        Public Class MES
            Public Num As Integer
            Public PicNums As New List(Of Integer)
        End Class

        Private m_Current As New MES
        Private m_UndoList As New List(Of MES)
        Private m_RedoList As New List(Of MES)

        ''' <summary>いまの追加の予定。</summary>
        Public Function GetCurrentME() As MES
            Return m_Current
        End Function

        ''' <summary>追加の予定を記録する（取り消しの一覧に積み、やり直しの一覧は消す）。</summary>
        Public Sub AddME(ByVal PicNum As Integer)
            m_Current.PicNums.Add(PicNum)
            ' After each add, Num equals PicNums.Count, so adding three numbers gives 3.
            m_Current.Num = m_Current.PicNums.Count
        End Sub

        ''' <summary>追加の予定をすべて消す（今の予定は取り消しの一覧へ移す）。</summary>
        Public Sub ClearMEAll()
            ' An empty plan (Num 0) is dropped instead of stored, so CanUndo stays False after
            ' clearing with nothing added.
            If m_Current.Num > 0 Then m_UndoList.Add(m_Current)
            m_Current = New MES
        End Sub

        ''' <summary>やり直しの一覧をすべて消す。</summary>
        Public Sub RedoAllClear()
            m_RedoList.Clear()
        End Sub

        Public Function CanUndo() As Boolean
            Return m_UndoList.Count > 0
        End Function

        Public Function CanRedo() As Boolean
            Return m_RedoList.Count > 0
        End Function

        ''' <summary>元に戻す・やり直しのボタンの表示をアルバムの状態に合わせる。</summary>
        Public Sub SetEnableUndoRedoMenu()
            Try
                ' Any exception from the tooltip update is caught and dropped, so callers never
                ' see it.
                mAlbumReDoUnDoDef.SetAlbumReDoUnDoToolTipText()
            Catch
            End Try
        End Sub

    End Module
End Namespace

' Keeps an undo history per album index n. Push records a snapshot of the current state after a
' change. AlbumUnDo and AlbumReDo move Position along the list, and ApplyAndShow writes the chosen
' snapshot back. Snapshots are read by reflection from cAlbumMultiShow's static temp* arrays at
' index n of their last dimension, plus cover and registered-word settings. The album is redrawn
' only when its tab is the one on display.
Option Strict Off
Option Explicit On

Imports System.Reflection
Imports System.Collections.Generic

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' アルバム画面のリドゥ・アンドゥーの記録と実行。
    ''' 一段の記録は、そのグループの cAlbumMultiShow の格納データ（tempAlbum* など）の写しと、
    ''' 表紙・登録語の設定の写しである。
    ''' </summary>
    Module mAlbumReDoUnDo

        ''' <summary>
        ''' Values maps each reflected field to its copied slice for one album. Cover and RegWord
        ''' stay Nothing when capturing them threw, and are then skipped on restore.
        ''' </summary>
        Private Class AlbumSnapshot
            Public Kind As mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind
            Public Values As New Dictionary(Of FieldInfo, Object)
            Public Cover As cReDoUnDoCover
            Public RegWord As cReDoUnDoRegWord
        End Class

        ''' <summary>
        ''' Items runs oldest first. Position is the index of the snapshot that matches the current
        ''' state, and it is -1 before the first Push.
        ''' </summary>
        Private Class AlbumHistory
            Public Items As New List(Of AlbumSnapshot)
            Public Position As Integer = -1
        End Class

        ''' <summary>
        ''' Holds one history per album index, created on demand by GetHistory.
        ''' </summary>
        Private emHistory As New Dictionary(Of Integer, AlbumHistory)
        ''' <summary>
        ''' Caches the field list on the first call to GroupFields, so the reflection runs only
        ''' once.
        ''' </summary>
        Private emFields As List(Of FieldInfo)

        Private Function GroupFields() As List(Of FieldInfo)
            If emFields Is Nothing Then
                emFields = New List(Of FieldInfo)
                For Each fi As FieldInfo In GetType(cAlbumMultiShow).GetFields(BindingFlags.Public Or BindingFlags.Static)
                    ' Any public static array field named temp*, other than
                    ' tempAlbumTempDataFolderPath, is recorded. A new field following this pattern
                    ' is therefore included automatically.
                    If fi.Name.StartsWith("temp") AndAlso fi.FieldType.IsArray AndAlso fi.Name <> "tempAlbumTempDataFolderPath" Then
                        emFields.Add(fi)
                    End If
                Next
            End If
            Return emFields
        End Function

        Private Function GetHistory(ByVal n As Integer) As AlbumHistory
            Dim h As AlbumHistory = Nothing
            ' Read-only queries such as IsEmpty and CanUnDo also create an empty history for an
            ' unknown n.
            If Not emHistory.TryGetValue(n, h) Then
                h = New AlbumHistory
                emHistory(n) = h
            End If
            Return h
        End Function

        Public Sub ClearAll()
            emHistory.Clear()
        End Sub

        Public Sub Clear(ByVal n As Integer)
            ' The entry is removed rather than emptied, so the next query starts again from
            ' Position -1.
            If emHistory.ContainsKey(n) Then emHistory.Remove(n)
        End Sub

        Public Function IsEmpty(ByVal n As Integer) As Boolean
            Return GetHistory(n).Items.Count = 0
        End Function

        Public Function CanUnDo(ByVal n As Integer) As Boolean
            ' Item 0 is the first recorded state and has nothing before it. For example, after two
            ' Pushes Position is 1, which allows one undo.
            Return GetHistory(n).Position >= 1
        End Function

        Public Function CanReDo(ByVal n As Integer) As Boolean
            Dim h As AlbumHistory = GetHistory(n)
            ' Redo is possible only after an undo has left later snapshots; right after a Push,
            ' Position is the last index.
            Return h.Position >= 0 AndAlso h.Position < h.Items.Count - 1
        End Function

        Public Function GetUnDoKind(ByVal n As Integer) As mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind
            Dim h As AlbumHistory = GetHistory(n)
            ' Returns the kind of the snapshot at Position, that is the change an undo would
            ' revert, or MM_Initial when nothing is recorded.
            If h.Position < 0 Then Return mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Initial
            Return h.Items(h.Position).Kind
        End Function

        Public Function GetReDoKind(ByVal n As Integer) As mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind
            Dim h As AlbumHistory = GetHistory(n)
            ' Returns the kind of the snapshot a redo would apply, or MM_Initial when Position is
            ' already at the end.
            If h.Position + 1 > h.Items.Count - 1 Then Return mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Initial
            Return h.Items(h.Position + 1).Kind
        End Function

        ''' <summary>
        ''' アルバム番号 n のグループの格納データを一段記録する。やり直し分は捨てる。
        ''' </summary>
        Public Sub Push(ByVal n As Integer, ByVal Kind As mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind)
            Dim h As AlbumHistory = GetHistory(n)
            ' A push after an undo drops the redo tail. With 5 items and Position 2, items 3 and 4
            ' are removed before the new one is added.
            If h.Position < h.Items.Count - 1 Then
                h.Items.RemoveRange(h.Position + 1, h.Items.Count - h.Position - 1)
            End If
            h.Items.Add(TakeSnapshot(n, Kind))
            Dim Max As Integer = mAlbumReDoUnDoDef.m_MaxReDoUnDoCount
            If Max < 1 Then Max = 1
            ' Keeps Max+1 snapshots: the current state plus Max undo steps. With Max 10, adding a
            ' 12th snapshot drops the oldest. A Max below 1 counts as 1.
            Do While h.Items.Count > Max + 1
                h.Items.RemoveAt(0)
            Loop
            h.Position = h.Items.Count - 1
        End Sub

        Private Function TakeSnapshot(ByVal n As Integer, ByVal Kind As mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind) As AlbumSnapshot
            Dim s As New AlbumSnapshot
            s.Kind = Kind
            For Each fi As FieldInfo In GroupFields()
                Dim arr As Array = CType(fi.GetValue(Nothing), Array)
                If arr Is Nothing Then Continue For
                ' An array whose last dimension is too short for n is skipped, so that field is
                ' not recorded for this album.
                If n > arr.GetUpperBound(arr.Rank - 1) Then Continue For
                s.Values(fi) = DeepCopy(GetSlice(arr, n))
            Next
            ' A failure to capture the cover or registered words does not stop the snapshot; that
            ' part is left Nothing.
            Try
                s.Cover = New cReDoUnDoCover
                s.Cover.ReserveCover()
            Catch
                s.Cover = Nothing
            End Try
            Try
                s.RegWord = New cReDoUnDoRegWord
                s.RegWord.ReserveRegWord()
            Catch
                s.RegWord = Nothing
            End Try
            Return s
        End Function

        Private Sub ApplySnapshot(ByVal n As Integer, ByVal s As AlbumSnapshot)
            For Each kv As KeyValuePair(Of FieldInfo, Object) In s.Values
                Dim arr As Array = CType(kv.Key.GetValue(Nothing), Array)
                If arr Is Nothing Then Continue For
                ' The field is read again on restore, so the bounds check is repeated against the
                ' array it holds now.
                If n > arr.GetUpperBound(arr.Rank - 1) Then Continue For
                ' The stored value is copied again so that later edits to the live arrays cannot
                ' alter a snapshot that a redo may apply again.
                SetSlice(arr, n, DeepCopy(kv.Value))
            Next
            Try
                If s.Cover IsNot Nothing Then s.Cover.SetCover()
            Catch
            End Try
            Try
                If s.RegWord IsNot Nothing Then s.RegWord.SetRegWord()
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' 最後の次元が n の部分を取り出す（1次元なら要素 n、多次元なら残りの添字の順の値の並び）。
        ''' </summary>
        Private Function GetSlice(ByVal arr As Array, ByVal n As Integer) As Object
            ' For rank 1 this returns the element itself. Otherwise it returns a flat Object() in
            ' SliceIndices order; for a (3,5) array and n=2 that is the values at (0,2), (1,2) and
            ' (2,2).
            If arr.Rank = 1 Then Return arr.GetValue(n)
            Dim values As New List(Of Object)
            For Each idx As Integer() In SliceIndices(arr, n)
                values.Add(arr.GetValue(idx))
            Next
            Return values.ToArray()
        End Function

        Private Sub SetSlice(ByVal arr As Array, ByVal n As Integer, ByVal value As Object)
            If arr.Rank = 1 Then
                arr.SetValue(value, n)
                Exit Sub
            End If
            Dim values() As Object = CType(value, Object())
            Dim i As Integer = 0
            For Each idx As Integer() In SliceIndices(arr, n)
                ' The loop stops when the stored values run out, so elements beyond the recorded
                ' count in the live array keep their values.
                If i > UBound(values) Then Exit For
                arr.SetValue(values(i), idx)
                i = i + 1
            Next
        End Sub

        ''' <summary>
        ''' The last index is fixed at n and the others are counted like digits, with the
        ''' second-to-last varying fastest. For lengths (2,3,x) and k=4: idx(1)=4 Mod 3=1, rest=1,
        ''' then idx(0)=1 Mod 2=1.
        ''' </summary>
        Private Iterator Function SliceIndices(ByVal arr As Array, ByVal n As Integer) As IEnumerable(Of Integer())
            Dim r As Integer = arr.Rank
            Dim idx(r - 1) As Integer
            idx(r - 1) = n
            Dim total As Integer = 1
            For d As Integer = 0 To r - 2
                total = total * arr.GetLength(d)
            Next
            For k As Integer = 0 To total - 1
                Dim rest As Integer = k
                For d As Integer = r - 2 To 0 Step -1
                    idx(d) = rest Mod arr.GetLength(d)
                    rest = rest \ arr.GetLength(d)
                Next
                ' idx is reused on every step, so each yielded index is a clone.
                Yield CType(idx.Clone(), Integer())
            Next
        End Function

        ''' <summary>
        ''' 配列（入れ子も含む）、図形の表、図形を複製する。文字列と値はそのまま。
        ''' </summary>
        Private Function DeepCopy(ByVal value As Object) As Object
            If value Is Nothing Then Return Nothing
            If TypeOf value Is String OrElse value.GetType().IsValueType Then Return value
            If TypeOf value Is Array Then
                Dim src As Array = CType(value, Array)
                Dim dest As Array = CType(src.Clone(), Array)
                Dim et As Type = src.GetType().GetElementType()
                ' Clone fully copies arrays of strings or value types. Other one-dimensional
                ' arrays also have each element copied recursively, while multi-dimensional ones
                ' keep the Clone result.
                If Not (et Is GetType(String) OrElse (et.IsValueType AndAlso src.Rank >= 1)) Then
                    If src.Rank = 1 Then
                        For i As Integer = src.GetLowerBound(0) To src.GetUpperBound(0)
                            dest.SetValue(DeepCopy(src.GetValue(i)), i)
                        Next
                    End If
                End If
                Return dest
            End If
            ' A Hashtable becomes a new table with the same keys and a MemberwiseClone of each
            ' value.
            If TypeOf value Is Hashtable Then
                Dim h As New Hashtable
                For Each de As DictionaryEntry In CType(value, Hashtable)
                    h.Add(de.Key, CloneObject(de.Value))
                Next
                Return h
            End If
            ' Any other object is returned as the same reference.
            Return value
        End Function

        Private Function CloneObject(ByVal obj As Object) As Object
            If obj Is Nothing Then Return Nothing
            If TypeOf obj Is String OrElse obj.GetType().IsValueType Then Return obj
            Try
                ' MemberwiseClone is protected, so it is reached by reflection; if the call fails,
                ' the original reference is returned.
                Dim mi As MethodInfo = GetType(Object).GetMethod("MemberwiseClone", BindingFlags.NonPublic Or BindingFlags.Instance)
                Return mi.Invoke(obj, Nothing)
            Catch
                Return obj
            End Try
        End Function

        ''' <summary>
        ''' タブ TabIndex のグループを、記録した一段前の状態に戻す。
        ''' </summary>
        Public Sub AlbumUnDo(ByVal TabIndex As Integer)
            '記録していない書式変更があれば先に記録する
            If mAlbumReDoUnDoDef.m_FlagTextFormatChanged Then mAlbumReDoUnDoDef.ReDoUnDoSet()
            Dim n As Integer = cAlbumMultiShow.GetAlbumIndex(TabIndex)
            If Not CanUnDo(n) Then Exit Sub
            Dim h As AlbumHistory = GetHistory(n)
            ' The item at Position is the current state, so stepping back one restores the state
            ' before the latest change.
            h.Position = h.Position - 1
            ApplyAndShow(TabIndex, n, h.Items(h.Position))
        End Sub

        ''' <summary>
        ''' 元に戻した操作をやり直す。
        ''' </summary>
        Public Sub AlbumReDo(ByVal TabIndex As Integer)
            ' Unlike undo, redo does not first record pending text-format changes.
            Dim n As Integer = cAlbumMultiShow.GetAlbumIndex(TabIndex)
            If Not CanReDo(n) Then Exit Sub
            Dim h As AlbumHistory = GetHistory(n)
            h.Position = h.Position + 1
            ApplyAndShow(TabIndex, n, h.Items(h.Position))
        End Sub

        Private Sub ApplyAndShow(ByVal TabIndex As Integer, ByVal n As Integer, ByVal s As AlbumSnapshot)
            ' These are saved before the snapshot is applied so they can be put back after the
            ' display is rebuilt.
            Dim PageNumL As Integer = cPublicVar.m_PageNumL
            Dim OptWH As Boolean = cPublicVar.OptWH
            ApplySnapshot(n, s)
            ' Only the album on the displayed tab is redrawn; other albums just receive the
            ' restored data.
            If TabIndex = cAlbumMultiShow.m_AlbumTabIndex Then
                cAlbumMultiShow.AlbumMultiShowSetData(TabIndex)
                'ページの表示（幅で見る/高さで見る）はボタンの示すまま
                cPublicVar.OptWH = OptWH
                '表示していたページが残っていれば、そのページを表示する
                If PageNumL <= cPublicVar.m_TotalpageNum Then cPublicVar.m_PageNumL = PageNumL
                ' m_FlagDraw is True only around LayoutChange, and it is reset even if
                ' LayoutChange throws, because the exception is caught.
                cAlbumLayout.m_FlagDraw = True
                Try
                    cAlbum1.m_AlbumForm.LayoutChange(True)
                Catch
                End Try
                cAlbumLayout.m_FlagDraw = False
                Try
                    cAlbum1.PictureRenewal()
                    cAlbum1.HeaderFooterRefresh()
                    cAlbumPageViewLayout.RenewalPageView()
                Catch
                End Try
                Try
                    cAlbumMultiShow.SetTabPageText(cAlbum1.m_AlbumForm.TabControl2, TabIndex, cPublicVar.m_FlagMode, True, False)
                Catch
                End Try
            End If
            ' Every undo or redo marks the album dirty and refreshes the tooltips, whether or not
            ' it was redrawn.
            cAlbum1.SetAlbumDirty()
            mAlbumReDoUnDoDef.m_FlagReDoUnDoSetted = True
            mAlbumReDoUnDoDef.SetAlbumReDoUnDoToolTipText()
        End Sub

    End Module
End Namespace

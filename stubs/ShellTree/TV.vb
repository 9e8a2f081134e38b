' Stand-in for the folder tree control TV of the folder-tree library (the program's Tv1 … Tv4): a
' TreeView of the shell namespace of ShellPidl.vb, the desktop at its root, whose folders fill in when
' they are expanded. Each node's Tag is its cShItem, its Text the display name and its Name the
' virtual path from the desktop joined by PathSeparator (as the program's GetPIDLNames writes it).
' Choosing a folder raises ExpTreeNodeSelected(path, node, item) unless TVSelectedCancel is set.
' Written from its callers (Thumbnail.*, cDrawPicture.ExifAndTreeView.vb).
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports ShellTree

Namespace FreePhotomasterPro.NET

    Public Class TV
        Inherits TreeView

        ''' <summary>A folder was chosen: its path (the display name for a virtual folder), its node and its item.</summary>
        Public Event ExpTreeNodeSelected(ByVal pathNames As String, ByVal tmpNode As TreeNode, ByVal Item As cShItem)

        Private Const DummyName As String = ChrW(1) & "dummy"

        Private _ShowPicNum As Boolean
        ''' <summary>While True, choosing a node raises no ExpTreeNodeSelected.</summary>
        Public TVSelectedCancel As Boolean

        Public Sub New()
            MyBase.New()
            Me.HideSelection = False
            Me.PathSeparator = "\"
        End Sub

        ''' <summary>The program draws picture counts beside the folders while this is True.</summary>
        Public Property ShowPicNum As Boolean
            Get
                Return _ShowPicNum
            End Get
            Set(value As Boolean)
                _ShowPicNum = value
                Me.Invalidate()
            End Set
        End Property

        ''' <summary>The desktop node (made when the tree is empty).</summary>
        Public ReadOnly Property RetRoot As TreeNode
            Get
                EnsureRoot()
                Return Me.Nodes(0)
            End Get
        End Property

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            If Not Me.DesignMode Then EnsureRoot()
        End Sub

        Private Sub EnsureRoot()
            If Me.Nodes.Count > 0 Then Exit Sub
            Dim root As TreeNode = MakeNode(New cShItem(New List(Of PidlItem)), Nothing)
            Me.Nodes.Add(root)
            FillChildren(root)
            root.Expand()
        End Sub

        Private Function MakeNode(item As cShItem, parent As TreeNode) As TreeNode
            Dim node As New TreeNode(item.DisplayName)
            node.Tag = item
            If parent Is Nothing Then
                node.Name = item.DisplayName
            Else
                node.Name = ShellPidl.VirtualPath(item.Items, Me.PathSeparator)
            End If
            If item.HasSubFolders Then node.Nodes.Add(New TreeNode With {.Name = DummyName})
            Return node
        End Function

        Private Shared Function HasDummy(node As TreeNode) As Boolean
            Return node.Nodes.Count = 1 AndAlso node.Nodes(0).Name = DummyName
        End Function

        ''' <summary>Puts the folder's subfolders under the node (once).</summary>
        Private Sub FillChildren(node As TreeNode)
            If Not HasDummy(node) AndAlso node.Nodes.Count > 0 Then Exit Sub
            Dim item As cShItem = TryCast(node.Tag, cShItem)
            If item Is Nothing Then Exit Sub
            Me.BeginUpdate()
            Try
                node.Nodes.Clear()
                For Each child As cShItem In item.GetSubFolders()
                    node.Nodes.Add(MakeNode(child, node))
                Next
            Finally
                Me.EndUpdate()
            End Try
        End Sub

        Protected Overrides Sub OnBeforeExpand(e As TreeViewCancelEventArgs)
            If e.Node IsNot Nothing AndAlso HasDummy(e.Node) Then FillChildren(e.Node)
            MyBase.OnBeforeExpand(e)
        End Sub

        Protected Overrides Sub OnAfterSelect(e As TreeViewEventArgs)
            MyBase.OnAfterSelect(e)
            If TVSelectedCancel OrElse e.Node Is Nothing Then Exit Sub
            Dim item As cShItem = TryCast(e.Node.Tag, cShItem)
            If item Is Nothing Then Exit Sub
            RaiseEvent ExpTreeNodeSelected(item.Path, e.Node, item)
        End Sub

        ''' <summary>
        ''' Reads the node's subfolders again: new folders are added, vanished ones removed (their items
        ''' freed), the others kept with what is open under them. False when the node's folder is gone.
        ''' </summary>
        Public Function RefreshParentNode(ByVal node As TreeNode) As Boolean
            If node Is Nothing Then Return False
            Dim item As cShItem = TryCast(node.Tag, cShItem)
            If item Is Nothing Then Return False
            If Not item.IsFolder Then Return False
            If HasDummy(node) Then
                If Not item.HasSubFolders Then node.Nodes.Clear()
                Return True
            End If
            Dim fresh As List(Of cShItem) = item.GetSubFolders()
            Me.BeginUpdate()
            Try
                Dim keep As New Dictionary(Of String, TreeNode)
                For Each n As TreeNode In node.Nodes
                    If Not keep.ContainsKey(n.Name) Then keep(n.Name) = n
                Next
                Dim wanted As New List(Of TreeNode)
                For Each child As cShItem In fresh
                    Dim vp As String = ShellPidl.VirtualPath(child.Items, Me.PathSeparator)
                    Dim existing As TreeNode = Nothing
                    If keep.TryGetValue(vp, existing) Then
                        child.Free()
                        keep.Remove(vp)
                        wanted.Add(existing)
                    Else
                        wanted.Add(MakeNode(child, node))
                    End If
                Next
                ' Vanished folders go; the others stay where they are (with what is open or chosen
                ' under them) and new ones come in at their place in the order.
                For Each gone As TreeNode In keep.Values
                    DeleteNodeCSHItem(gone)
                    node.Nodes.Remove(gone)
                Next
                For i As Integer = 0 To wanted.Count - 1
                    If i < node.Nodes.Count AndAlso node.Nodes(i) Is wanted(i) Then Continue For
                    If wanted(i).TreeView IsNot Nothing Then node.Nodes.Remove(wanted(i))
                    node.Nodes.Insert(i, wanted(i))
                Next
            Finally
                Me.EndUpdate()
            End Try
            Return True
        End Function

        ''' <summary>Frees the items of a node and of every node under it.</summary>
        Public Sub DeleteNodeCSHItem(ByVal node As TreeNode)
            If node Is Nothing Then Exit Sub
            For Each n As TreeNode In node.Nodes
                DeleteNodeCSHItem(n)
            Next
            Dim item As cShItem = TryCast(node.Tag, cShItem)
            If item IsNot Nothing Then item.Free()
            node.Tag = Nothing
        End Sub

        ''' <summary>Puts the tree back as it starts: the desktop with its folders, everything below closed.</summary>
        Public Sub ClearTree()
            Dim selectedCancel As Boolean = TVSelectedCancel
            TVSelectedCancel = True
            Try
                TotalClearcShItem()
                EnsureRoot()
            Finally
                TVSelectedCancel = selectedCancel
            End Try
        End Sub

        ''' <summary>Frees what the tree holds under closed folders (they fill in again when opened).</summary>
        Public Sub ClearcShItem()
            If Me.Nodes.Count = 0 Then Exit Sub
            Me.BeginUpdate()
            Try
                For Each n As TreeNode In Me.Nodes
                    CollapseUnused(n)
                Next
            Finally
                Me.EndUpdate()
            End Try
        End Sub

        Private Sub CollapseUnused(node As TreeNode)
            If HasDummy(node) Then Exit Sub
            If Not node.IsExpanded AndAlso Not ContainsSelected(node) Then
                Dim hadChildren As Boolean = node.Nodes.Count > 0
                For Each n As TreeNode In node.Nodes
                    DeleteNodeCSHItem(n)
                Next
                node.Nodes.Clear()
                If hadChildren Then node.Nodes.Add(New TreeNode With {.Name = DummyName})
                Exit Sub
            End If
            For Each n As TreeNode In node.Nodes
                CollapseUnused(n)
            Next
        End Sub

        Private Function ContainsSelected(node As TreeNode) As Boolean
            Dim s As TreeNode = Me.SelectedNode
            Do While s IsNot Nothing
                If s Is node Then Return True
                s = s.Parent
            Loop
            Return False
        End Function

        ''' <summary>Frees every item of the tree and empties it (the owner is closing).</summary>
        Public Sub TotalClearcShItem()
            Dim selectedCancel As Boolean = TVSelectedCancel
            TVSelectedCancel = True
            Try
                For Each n As TreeNode In Me.Nodes
                    DeleteNodeCSHItem(n)
                Next
                Me.Nodes.Clear()
            Finally
                TVSelectedCancel = selectedCancel
            End Try
        End Sub
    End Class

End Namespace

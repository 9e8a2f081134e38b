' Stand-in for the shell item class cShItem of the folder-tree library that the program uses
' unqualified in its namespace: the object each node of the folder tree (TV) holds in its Tag, with
' its fully qualified and relative PIDLs, path and display name, the picture count and album-data flag
' the program sets on it, and the PIDL helpers the program calls (PIDLClone, concatPidls, TrimPidl,
' PidlCount, DecomposePIDL). Written from its callers (Thumbnail.*, cAlbum1.vb, cAlbum1.FileAndDriveChecks.vb,
' cDrawPicture.ExifAndTreeView.vb). PIDLs are those of ShellPidl.vb; each returned PIDL is new and the caller frees it.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports ShellTree

Namespace FreePhotomasterPro.NET

    Public Class cShItem

        ''' <summary>The display name of My Computer.</summary>
        Public Shared ReadOnly strMyComputer As String = ShellPidl.MyComputerName

        Private _PIDL As IntPtr
        Private _relPIDL As IntPtr
        Private ReadOnly _Items As List(Of PidlItem)
        Private ReadOnly _Path As String
        Private ReadOnly _DisplayName As String
        Private _Freed As Boolean

        ''' <summary>Pictures in the folder as the program last counted them; -1 when not counted.</summary>
        Public PicNumInFolder As Integer = -1
        ''' <summary>Set by the program when the folder holds album data.</summary>
        Public FlagAlbumDataFolder As Boolean

        ''' <summary>An item for a fully qualified PIDL (copied; the item keeps its own).</summary>
        Public Sub New(pidlFQ As IntPtr)
            Me.New(ShellPidl.ToItems(pidlFQ))
        End Sub

        Friend Sub New(items As List(Of PidlItem))
            _Items = New List(Of PidlItem)(items)
            _PIDL = ShellPidl.FromItems(_Items)
            _relPIDL = ShellPidl.Last(_PIDL)
            _Path = ShellPidl.PathOfItems(_Items)
            _DisplayName = ShellPidl.DisplayNameOfItems(_Items)
        End Sub

        ''' <summary>The fully qualified PIDL (owned by the item).</summary>
        Public ReadOnly Property PIDL As IntPtr
            Get
                Return _PIDL
            End Get
        End Property

        ''' <summary>The PIDL of the item relative to its parent folder (owned by the item).</summary>
        Public ReadOnly Property relPIDL As IntPtr
            Get
                Return _relPIDL
            End Get
        End Property

        ''' <summary>The file-system path, or the display name for a virtual folder (My Computer, Recycle Bin).</summary>
        Public ReadOnly Property Path As String
            Get
                If _Path = String.Empty Then Return _DisplayName
                Return _Path
            End Get
        End Property

        Public ReadOnly Property DisplayName As String
            Get
                Return _DisplayName
            End Get
        End Property

        Public ReadOnly Property IsFolder As Boolean
            Get
                Return ShellPidl.IsFolder(_Items)
            End Get
        End Property

        Public ReadOnly Property IsFileSystem As Boolean
            Get
                Return _Path <> String.Empty
            End Get
        End Property

        Public ReadOnly Property IsDesktop As Boolean
            Get
                Return _Items.Count = 0
            End Get
        End Property

        Friend ReadOnly Property Items As List(Of PidlItem)
            Get
                Return _Items
            End Get
        End Property

        ''' <summary>The item's subfolders, as new items.</summary>
        Public Function GetSubFolders() As List(Of cShItem)
            Dim list As New List(Of cShItem)
            For Each it As PidlItem In ShellPidl.Children(_Items, True, False, False)
                Dim all As New List(Of PidlItem)(_Items)
                all.Add(it)
                list.Add(New cShItem(all))
            Next
            Return list
        End Function

        Public ReadOnly Property HasSubFolders As Boolean
            Get
                Return ShellPidl.HasSubFolders(_Items)
            End Get
        End Property

        ''' <summary>Releases the item's PIDLs (the tree does this when it drops the node).</summary>
        Public Sub Free()
            If _Freed Then Exit Sub
            _Freed = True
            ShellPidl.Free(_PIDL)
            ShellPidl.Free(_relPIDL)
            _PIDL = IntPtr.Zero
            _relPIDL = IntPtr.Zero
        End Sub

        Public Overrides Function ToString() As String
            Return _DisplayName
        End Function

        ' ---- PIDL helpers -----------------------------------------------------------------------

        ''' <summary>A copy of a PIDL.</summary>
        Public Shared Function PIDLClone(pidl As IntPtr) As IntPtr
            Return ShellTree.ShellPidl.Clone(pidl)
        End Function

        ''' <summary>A new PIDL: pidl1 followed by pidl2 (IntPtr.Zero and an empty list add nothing).</summary>
        Public Shared Function concatPidls(pidl1 As IntPtr, pidl2 As IntPtr) As IntPtr
            Return ShellTree.ShellPidl.Concat(pidl1, pidl2)
        End Function

        ''' <summary>
        ''' Splits a PIDL: returns a new PIDL of its parent (all but the last item) and puts a new PIDL of the
        ''' last item in relPidl.
        ''' </summary>
        Public Shared Function TrimPidl(pidl As IntPtr, ByRef relPidl As IntPtr) As IntPtr
            Return ShellTree.ShellPidl.TrimLast(pidl, relPidl)
        End Function

        ''' <summary>The number of items (levels below the desktop) of a PIDL.</summary>
        Public Shared Function PidlCount(pidl As IntPtr) As Integer
            Return ShellTree.ShellPidl.Count(pidl)
        End Function

        ''' <summary>One new single-item PIDL per level.</summary>
        Public Shared Function DecomposePIDL(pidl As IntPtr) As IntPtr()
            Return ShellTree.ShellPidl.Decompose(pidl)
        End Function
    End Class

End Namespace

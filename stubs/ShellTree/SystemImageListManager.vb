' Stand-in for the folder-tree library's SystemImageListManager, which hands Windows' system image
' list (the shell's file and folder icons) to a tree view. There is no system image list here: the
' tree gets an image list of its own with one blank 16x16 (or 32x32) image, so that every node keeps
' the icon space it has on Windows. Written from its caller (Thumbnail.ControlInit.vb).
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET

    Public Class SystemImageListManager

        Public Shared Sub SetTreeViewImageList(ByVal tree As TreeView, ByVal forLargeIcons As Boolean)
            Dim size As Integer = If(forLargeIcons, 32, 16)
            Dim list As New ImageList()
            list.ImageSize = New Size(size, size)
            list.Images.Add(New Bitmap(size, size))
            tree.ImageList = list
        End Sub

    End Class

End Namespace

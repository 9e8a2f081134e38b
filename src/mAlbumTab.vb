Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
    Public Module mAlbumTab
        ''' <summary>
        ''' Sets the width of the album group tabs (TabControl2 of the main window, the group tab
        ''' control of the album window) so that the widest group name fits, but all tabs still fit
        ''' side by side in the control where they can. In the album-only mode the pane is wider, so
        ''' the tabs may be wider too. FlagRefresh redraws the tabs after the change.
        ''' </summary>
        Public Sub SetTabWidth(ByVal tab As TabControl, ByVal FlagMode As cPublicVar.AlbumModeSelection, ByVal FlagRefresh As Boolean)
            If tab Is Nothing OrElse tab.IsDisposed Then Exit Sub
            Dim count As Integer = tab.TabPages.Count
            If count = 0 Then Exit Sub
            Dim minW As Integer = 60
            Dim maxW As Integer = If(FlagMode = cPublicVar.AlbumModeSelection.OnlyAlbumMode, 200, 140)
            Dim textW As Integer = minW
            Using g As Graphics = tab.CreateGraphics()
                For Each page As TabPage In tab.TabPages
                    Dim w As Integer = CInt(Math.Ceiling(g.MeasureString(page.Text, tab.Font).Width)) + 16
                    If w > textW Then textW = w
                Next
            End Using
            Dim fitW As Integer = If(tab.Width > 0, (tab.Width - 8) \ count, maxW)
            Dim w2 As Integer = Math.Min(textW, maxW)
            If fitW >= minW Then w2 = Math.Min(w2, fitW)
            w2 = Math.Max(w2, minW)
            Dim h As Integer = If(tab.ItemSize.Height > 0, tab.ItemSize.Height, 22)
            If tab.SizeMode <> TabSizeMode.Fixed Then tab.SizeMode = TabSizeMode.Fixed
            If tab.ItemSize.Width <> w2 Then tab.ItemSize = New Size(w2, h)
            If FlagRefresh Then tab.Invalidate()
        End Sub
    End Module
End Namespace

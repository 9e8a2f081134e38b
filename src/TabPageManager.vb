' Hides a tab page by removing it from the control and shows it by reinserting it. Pages are
' addressed by their position when the constructor ran, and a shown page goes back after the
' visible pages that came before it.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' タブコントロールのページを表示・非表示にする（TabPage に Visible がないため、
''' 非表示のページは外しておき、表示するときに元の順番の位置へ戻す）。
''' 添字は作成したときのページの順番。
''' </summary>
Public Class TabPageManager

    Private ReadOnly emTabControl As System.Windows.Forms.TabControl
    ''' <summary>
    ''' Every page in creation order, hidden or not. The list never changes after construction.
    ''' </summary>
    Private ReadOnly emPages As New List(Of System.Windows.Forms.TabPage)

    Public Sub New(ByVal tabControl As System.Windows.Forms.TabControl)
        emTabControl = tabControl
        For Each page As System.Windows.Forms.TabPage In tabControl.TabPages
            emPages.Add(page)
        Next
    End Sub

    Public Sub ChangeTabPageVisible(ByVal index As Integer, ByVal visible As Boolean)
        If index < 0 Or index >= emPages.Count Then Exit Sub
        Dim page As System.Windows.Forms.TabPage = emPages(index)
        Dim shown As Boolean = emTabControl.TabPages.Contains(page)
        ' The page is already in the requested state, so nothing changes.
        If visible = shown Then Exit Sub
        If visible Then
            '元の順番で前にあって表示されているページの数が挿入位置
            Dim pos As Integer = 0
            ' Example: pages 0 to 3 with pages 1 and 3 hidden. Showing page 3 counts the visible
            ' pages 0 and 2, so it is inserted at position 2.
            For i As Integer = 0 To index - 1
                If emTabControl.TabPages.Contains(emPages(i)) Then pos += 1
            Next
            emTabControl.TabPages.Insert(pos, page)
        Else
            Dim wasSelected As Boolean = emTabControl.SelectedTab Is page
            emTabControl.TabPages.Remove(page)
            ' Mono leaves the page that takes the removed one's place hidden: it is selected anew.
            If wasSelected AndAlso emTabControl.TabCount > 0 Then
                Dim sel As Integer = emTabControl.SelectedIndex
                emTabControl.SelectedIndex = -1
                emTabControl.SelectedIndex = sel
            End If
        End If
    End Sub

End Class
End Namespace

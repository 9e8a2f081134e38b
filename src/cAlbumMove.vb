' Decides whether a pointer position on an album page panel lies on a draggable edge of a title,
' comment, picture, header or footer box, and whether a dragged edge may go to a given coordinate.
' Every query goes through GetBoxes, which reads a control array from the album form by member
' name at run time, so a missing or unreadable member yields False instead of an error. The IsOn
' functions return the array index of the first box hit. Callers pass that Index and the same
' PanelIndex back into the matching Can...SplitterMove function while the drag runs.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' Hit tests and move limits for the splitter bar that resizes the boxes of an album page
    ''' (title, comment, picture, header, footer) by dragging their edges. The page panels and
    ''' their boxes belong to the album form (cAlbum1.m_AlbumForm); coordinates are those of the
    ''' page panel PanelIndex. The final sizes are checked by IsLayoutValid when the drag ends.
    ''' </summary>
    Public Module cAlbumMove
        ''' <summary>
        ''' Picks the side of a picture box that CanPicSplitterMove checks; pictures have left,
        ''' right and bottom edges here, but no top edge.
        ''' </summary>
        Public Enum EnumPicEdge
            MM_Left = 0
            MM_Right = 1
            MM_Bottom = 2
        End Enum

        ''' <summary>How near an edge, in pixels, the pointer counts as on it.</summary>
        Private Const EdgeTolerance As Integer = 3
        ''' <summary>The smallest height or width, in pixels, a box keeps while its edge is dragged.</summary>
        Private Const MinBoxSize As Integer = 8

        ''' <summary>
        ''' Reads memberName from the album form late-bound with CallByName, which Option Strict Off
        ''' allows, and copies it into a Control array. Elements that are not controls become
        ''' Nothing. Any failure gives Nothing instead of an exception, such as no album form, no
        ''' such member or a value that is not an array.
        ''' </summary>
        Private Function GetBoxes(ByVal memberName As String) As Control()
            Dim frm As Object = cAlbum1.m_AlbumForm
            If frm Is Nothing Then Return Nothing
            Try
                Dim arr As Object = CallByName(frm, memberName, CallType.Get)
                If arr Is Nothing Then Return Nothing
                Dim a As Array = CType(arr, Array)
                ' a.Length - 1 is the upper bound, so an empty member array gives an empty result
                ' rather than an error.
                Dim result(a.Length - 1) As Control
                For i As Integer = 0 To a.Length - 1
                    result(i) = TryCast(a.GetValue(i), Control)
                Next
                Return result
            Catch
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Gives Nothing when the page panels can't be read or PanelIndex is out of range; callers
        ''' then skip their parent check.
        ''' </summary>
        Private Function GetPagePanel(ByVal PanelIndex As Integer) As Control
            Dim panels() As Control = GetBoxes("PagePanel")
            If panels Is Nothing OrElse PanelIndex < 0 OrElse PanelIndex > panels.Length - 1 Then Return Nothing
            Return panels(PanelIndex)
        End Function

        ''' <summary>The box Index of the array memberName, if it lies visible on the page panel PanelIndex.</summary>
        Private Function GetBoxOnPanel(ByVal memberName As String, ByVal Index As Integer, ByVal PanelIndex As Integer) As Control
            Dim boxes() As Control = GetBoxes(memberName)
            If boxes Is Nothing OrElse Index < 0 OrElse Index > boxes.Length - 1 Then Return Nothing
            Dim c As Control = boxes(Index)
            If c Is Nothing OrElse c.IsDisposed Then Return Nothing
            Dim panel As Control = GetPagePanel(PanelIndex)
            ' The parent test is made only when the panel was found; with no panel, a box with any
            ' parent is returned.
            If panel IsNot Nothing AndAlso c.Parent IsNot panel Then Return Nothing
            Return c
        End Function

        Private Enum Edge
            Top
            Bottom
            Left
            Right
        End Enum

        ''' <summary>
        ''' Scans the boxes in array order and stops at the first visible box on the page panel
        ''' whose chosen edge lies within EdgeTolerance of the point. Index stays -1 when nothing is
        ''' hit. For a box with Top 100, Bottom 150, Left 20 and Right 200, a Bottom test hits for Y
        ''' from 147 to 153 with X from 20 to 200, so where boxes overlap the lower index wins.
        ''' </summary>
        Private Function IsOnEdge(ByVal memberName As String, ByVal PanelIndex As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal which As Edge, ByRef Index As Integer) As Boolean
            Index = -1
            Dim boxes() As Control = GetBoxes(memberName)
            If boxes Is Nothing Then Return False
            Dim panel As Control = GetPagePanel(PanelIndex)
            For i As Integer = 0 To boxes.Length - 1
                Dim c As Control = boxes(i)
                If c Is Nothing OrElse c.IsDisposed OrElse Not c.Visible Then Continue For
                If panel IsNot Nothing AndAlso c.Parent IsNot panel Then Continue For
                Dim hit As Boolean
                Select Case which
                    Case Edge.Top
                        ' The tolerance applies only across the edge; along it the point must lie
                        ' within the box's span, both ends included.
                        hit = Math.Abs(Y - c.Top) <= EdgeTolerance AndAlso X >= c.Left AndAlso X <= c.Right
                    Case Edge.Bottom
                        hit = Math.Abs(Y - c.Bottom) <= EdgeTolerance AndAlso X >= c.Left AndAlso X <= c.Right
                    Case Edge.Left
                        hit = Math.Abs(X - c.Left) <= EdgeTolerance AndAlso Y >= c.Top AndAlso Y <= c.Bottom
                    Case Edge.Right
                        hit = Math.Abs(X - c.Right) <= EdgeTolerance AndAlso Y >= c.Top AndAlso Y <= c.Bottom
                End Select
                If hit Then
                    Index = i
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' These wrappers differ only in the form member and the edge they pass to IsOnEdge.
        ''' </summary>
        Public Function IsOnExTitleBottom(ByVal PanelIndex As Integer, ByVal X As Integer, ByVal Y As Integer, ByRef Index As Integer) As Boolean
            Return IsOnEdge("ExTitle", PanelIndex, X, Y, Edge.Bottom, Index)
        End Function

        Public Function IsOnExCommentTop(ByVal PanelIndex As Integer, ByVal X As Integer, ByVal Y As Integer, ByRef Index As Integer) As Boolean
            Return IsOnEdge("ExComment", PanelIndex, X, Y, Edge.Top, Index)
        End Function

        Public Function IsOnExCommentBottom(ByVal PanelIndex As Integer, ByVal X As Integer, ByVal Y As Integer, ByRef Index As Integer) As Boolean
            Return IsOnEdge("ExComment", PanelIndex, X, Y, Edge.Bottom, Index)
        End Function

        Public Function IsOnExPicLeft(ByVal PanelIndex As Integer, ByVal X As Integer, ByVal Y As Integer, ByRef Index As Integer) As Boolean
            Return IsOnEdge("ExPic", PanelIndex, X, Y, Edge.Left, Index)
        End Function

        Public Function IsOnExPicRight(ByVal PanelIndex As Integer, ByVal X As Integer, ByVal Y As Integer, ByRef Index As Integer) As Boolean
            Return IsOnEdge("ExPic", PanelIndex, X, Y, Edge.Right, Index)
        End Function

        Public Function IsOnExPicBottom(ByVal PanelIndex As Integer, ByVal X As Integer, ByVal Y As Integer, ByRef Index As Integer) As Boolean
            Return IsOnEdge("ExPic", PanelIndex, X, Y, Edge.Bottom, Index)
        End Function

        Public Function IsOnTextHeaderBottom(ByVal PanelIndex As Integer, ByVal X As Integer, ByVal Y As Integer, ByRef Index As Integer) As Boolean
            Return IsOnEdge("TextHeader", PanelIndex, X, Y, Edge.Bottom, Index)
        End Function

        Public Function IsOnTextFooterBottom(ByVal PanelIndex As Integer, ByVal X As Integer, ByVal Y As Integer, ByRef Index As Integer) As Boolean
            Return IsOnEdge("TextFooter", PanelIndex, X, Y, Edge.Bottom, Index)
        End Function

        ''' <summary>A bottom edge may move to Y while the box keeps MinBoxSize and stays inside the panel.</summary>
        Private Function CanMoveBottom(ByVal memberName As String, ByVal Index As Integer, ByVal PanelIndex As Integer, ByVal Y As Integer) As Boolean
            Dim c As Control = GetBoxOnPanel(memberName, Index, PanelIndex)
            If c Is Nothing Then Return False
            Dim panel As Control = c.Parent
            ' With Top 100 and a panel client height of 600, Y may run from 108 to 599. When the
            ' box has no parent, only the lower limit applies.
            If Y < c.Top + MinBoxSize Then Return False
            If panel IsNot Nothing AndAlso Y > panel.ClientSize.Height - 1 Then Return False
            Return True
        End Function

        ''' <summary>
        ''' The top edge may rise no higher than row 1 and must stay MinBoxSize above the bottom.
        ''' With Bottom 150, Y may run from 1 to 142. No panel size is needed because the upper
        ''' limit is fixed.
        ''' </summary>
        Private Function CanMoveTop(ByVal memberName As String, ByVal Index As Integer, ByVal PanelIndex As Integer, ByVal Y As Integer) As Boolean
            Dim c As Control = GetBoxOnPanel(memberName, Index, PanelIndex)
            If c Is Nothing Then Return False
            If Y > c.Bottom - MinBoxSize Then Return False
            If Y < 1 Then Return False
            Return True
        End Function

        Public Function CanTitleSplitterMove(ByVal Index As Integer, ByVal PanelIndex As Integer, ByVal Y As Integer) As Boolean
            Return CanMoveBottom("ExTitle", Index, PanelIndex, Y)
        End Function

        ''' <summary>FlagTop: the comment's top edge is dragged (else its bottom edge).</summary>
        Public Function CanCommentSplitterMove(ByVal Index As Integer, ByVal PanelIndex As Integer, ByVal Y As Integer, ByVal FlagTop As Boolean) As Boolean
            If FlagTop Then Return CanMoveTop("ExComment", Index, PanelIndex, Y)
            Return CanMoveBottom("ExComment", Index, PanelIndex, Y)
        End Function

        ''' <summary>
        ''' Applies one pair of limits per edge. A left edge may go from column 1 to Right -
        ''' MinBoxSize, and a right edge from Left + MinBoxSize to the panel's client width - 1. A
        ''' bottom edge is checked as in CanMoveBottom. X is ignored for MM_Bottom and Y for the
        ''' side edges. A PicEdge outside the enum passes every check once the box is found.
        ''' </summary>
        Public Function CanPicSplitterMove(ByVal Index As Integer, ByVal PanelIndex As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal PicEdge As EnumPicEdge) As Boolean
            Dim c As Control = GetBoxOnPanel("ExPic", Index, PanelIndex)
            If c Is Nothing Then Return False
            Dim panel As Control = c.Parent
            Select Case PicEdge
                Case EnumPicEdge.MM_Left
                    ' With Left 20 and Right 200, a left edge may go from 1 to 192.
                    If X > c.Right - MinBoxSize OrElse X < 1 Then Return False
                Case EnumPicEdge.MM_Right
                    If X < c.Left + MinBoxSize Then Return False
                    If panel IsNot Nothing AndAlso X > panel.ClientSize.Width - 1 Then Return False
                Case EnumPicEdge.MM_Bottom
                    If Y < c.Top + MinBoxSize Then Return False
                    If panel IsNot Nothing AndAlso Y > panel.ClientSize.Height - 1 Then Return False
            End Select
            Return True
        End Function

        Public Function CanHeaderSplitterMove(ByVal Index As Integer, ByVal PanelIndex As Integer, ByVal Y As Integer) As Boolean
            Return CanMoveBottom("TextHeader", Index, PanelIndex, Y)
        End Function

        Public Function CanFooterSplitterMove(ByVal Index As Integer, ByVal PanelIndex As Integer, ByVal Y As Integer) As Boolean
            Return CanMoveBottom("TextFooter", Index, PanelIndex, Y)
        End Function
    End Module
End Namespace

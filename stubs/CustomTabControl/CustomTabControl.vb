' Stand-in for the third-party tab control System.Windows.Forms.CustomTabControl (CustomTabControl.dll,
' checked next to the exe by Thumbnail.New): a TabControl that draws its own tabs with the colours of
' its DisplayStyleProvider, and can hold back repainting while its owner resizes it.
' Written from its callers (frmAlbumThumbnail, Thumbnail, frmAlbum, cAlbumGroupNum, cAlbumPageEdit).
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace System.Windows.Forms

    ''' <summary>A TabControl that paints its tabs itself with the colours of DisplayStyleProvider.</summary>
    Public Class CustomTabControl
        Inherits TabControl

        Private ReadOnly _StyleProvider As TabStyleProvider
        Private _FlagResizePaint As Boolean

        Public Sub New()
            MyBase.New()
            _StyleProvider = New TabStyleProvider(Me)
            Me.DrawMode = TabDrawMode.OwnerDrawFixed
            Me.SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        ''' <summary>The colours and shape used to draw the tabs.</summary>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property DisplayStyleProvider As TabStyleProvider
            Get
                Return _StyleProvider
            End Get
        End Property

        ''' <summary>
        ''' True while the owner lays the control out again (frmAlbumThumbnail's resize): the control
        ''' then does not repaint on each size change, and repaints once when it is set back to False.
        ''' </summary>
        <DefaultValue(False)>
        Public Property FlagResizePaint As Boolean
            Get
                Return _FlagResizePaint
            End Get
            Set(value As Boolean)
                Dim wasSet As Boolean = _FlagResizePaint
                _FlagResizePaint = value
                If wasSet AndAlso Not value Then Me.Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnResize(e As EventArgs)
            If _FlagResizePaint Then
                ' Layout only: the repaint comes when FlagResizePaint is cleared.
                Me.SetStyle(ControlStyles.ResizeRedraw, False)
                MyBase.OnResize(e)
                Me.SetStyle(ControlStyles.ResizeRedraw, True)
            Else
                MyBase.OnResize(e)
            End If
        End Sub

        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            If e.Index < 0 OrElse e.Index >= Me.TabPages.Count Then
                MyBase.OnDrawItem(e)
                Exit Sub
            End If
            Dim p As TabStyleProvider = _StyleProvider
            Dim rect As Rectangle = Me.GetTabRect(e.Index)
            Dim selected As Boolean = (e.Index = Me.SelectedIndex)
            Dim hot As Boolean = p.HotTrack AndAlso rect.Contains(Me.PointToClient(Control.MousePosition))
            Dim g As Graphics = e.Graphics

            ' Tab face: a vertical blend from the light to the dark colour, the selected tab in the
            ' plain back colour.
            If rect.Width > 0 AndAlso rect.Height > 0 Then
                If selected Then
                    Using b As New SolidBrush(p.TabBackColor)
                        g.FillRectangle(b, rect)
                    End Using
                Else
                    Using b As New LinearGradientBrush(rect, p.TabColorLight, p.TabColorDark, LinearGradientMode.Vertical)
                        g.FillRectangle(b, rect)
                    End Using
                End If
                If p.Opacity < 1.0F Then
                    Using b As New SolidBrush(Color.FromArgb(CInt((1.0F - Math.Max(0.0F, p.Opacity)) * 255), Me.BackColor))
                        g.FillRectangle(b, rect)
                    End Using
                End If
                Dim borderColor As Color = p.BorderColor
                If selected Then
                    borderColor = p.BorderColorSelected
                ElseIf hot Then
                    borderColor = p.BorderColorHot
                End If
                Using pen As New Pen(borderColor)
                    g.DrawRectangle(pen, rect.X, rect.Y, rect.Width - 1, rect.Height - 1)
                End Using
            End If

            ' Text, with the page's image when the control has an image list.
            Dim textRect As Rectangle = rect
            textRect.Inflate(-p.Padding.X \ 2, 0)
            Dim page As TabPage = Me.TabPages(e.Index)
            If Me.ImageList IsNot Nothing Then
                Dim img As Image = Nothing
                If page.ImageIndex >= 0 AndAlso page.ImageIndex < Me.ImageList.Images.Count Then
                    img = Me.ImageList.Images(page.ImageIndex)
                ElseIf page.ImageKey <> String.Empty AndAlso Me.ImageList.Images.ContainsKey(page.ImageKey) Then
                    img = Me.ImageList.Images(page.ImageKey)
                End If
                If img IsNot Nothing Then
                    Dim iy As Integer = rect.Y + (rect.Height - img.Height) \ 2
                    g.DrawImage(img, textRect.X, iy, img.Width, img.Height)
                    textRect.X += img.Width + 2
                    textRect.Width -= img.Width + 2
                End If
            End If
            Dim textColor As Color = p.TextColor
            If Not Me.Enabled Then
                textColor = p.TextColorDisabled
            ElseIf selected Then
                textColor = p.TextColorSelected
            End If
            TextRenderer.DrawText(g, page.Text, Me.Font, textRect, textColor,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine)

            If selected AndAlso p.FocusTrack AndAlso Me.Focused Then
                Dim fr As Rectangle = rect
                fr.Inflate(-2, -2)
                ControlPaint.DrawFocusRectangle(g, fr)
            End If

            MyBase.OnDrawItem(e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If _StyleProvider.HotTrack Then Me.Invalidate()
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            If _StyleProvider.HotTrack Then Me.Invalidate()
        End Sub
    End Class

    ''' <summary>The drawing settings of a CustomTabControl's tabs (the designer sets every one).</summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class TabStyleProvider
        Private ReadOnly _Owner As Control

        Private _BorderColor As Color = SystemColors.ControlDark
        Private _BorderColorHot As Color = SystemColors.ControlDark
        Private _BorderColorSelected As Color = Color.FromArgb(127, 157, 185)
        Private _CloserColor As Color = Color.DarkGray
        Private _FocusTrack As Boolean = True
        Private _HotTrack As Boolean = True
        Private _ImageAlign As ContentAlignment = ContentAlignment.MiddleLeft
        Private _Opacity As Single = 1.0F
        Private _Overlap As Integer = 0
        Private _Padding As Point = New Point(6, 3)
        Private _Radius As Integer = 2
        Private _ShowTabCloser As Boolean = False
        Private _TabBackColor As Color = SystemColors.Control
        Private _TabColorDark As Color = Color.FromArgb(185, 185, 185)
        Private _TabColorLight As Color = Color.FromArgb(246, 246, 246)
        Private _TextColor As Color = SystemColors.ControlText
        Private _TextColorDisabled As Color = SystemColors.ControlDark
        Private _TextColorSelected As Color = SystemColors.ControlText

        Friend Sub New(owner As Control)
            _Owner = owner
        End Sub

        Private Sub Changed()
            If _Owner IsNot Nothing Then _Owner.Invalidate()
        End Sub

        Public Property BorderColor As Color
            Get
                Return _BorderColor
            End Get
            Set(value As Color)
                _BorderColor = value : Changed()
            End Set
        End Property

        Public Property BorderColorHot As Color
            Get
                Return _BorderColorHot
            End Get
            Set(value As Color)
                _BorderColorHot = value : Changed()
            End Set
        End Property

        Public Property BorderColorSelected As Color
            Get
                Return _BorderColorSelected
            End Get
            Set(value As Color)
                _BorderColorSelected = value : Changed()
            End Set
        End Property

        ''' <summary>Colour of the close mark; the mark is drawn only when ShowTabCloser is True.</summary>
        Public Property CloserColor As Color
            Get
                Return _CloserColor
            End Get
            Set(value As Color)
                _CloserColor = value : Changed()
            End Set
        End Property

        Public Property FocusTrack As Boolean
            Get
                Return _FocusTrack
            End Get
            Set(value As Boolean)
                _FocusTrack = value : Changed()
            End Set
        End Property

        Public Property HotTrack As Boolean
            Get
                Return _HotTrack
            End Get
            Set(value As Boolean)
                _HotTrack = value : Changed()
            End Set
        End Property

        ''' <summary>
        ''' This stub stores ImageAlign only to repaint: the tab image is always drawn at the left
        ''' edge of the text area, unlike the library's control, which places the image by this
        ''' alignment.
        ''' </summary>
        Public Property ImageAlign As ContentAlignment
            Get
                Return _ImageAlign
            End Get
            Set(value As ContentAlignment)
                _ImageAlign = value : Changed()
            End Set
        End Property

        Public Property Opacity As Single
            Get
                Return _Opacity
            End Get
            Set(value As Single)
                _Opacity = value : Changed()
            End Set
        End Property

        Public Property Overlap As Integer
            Get
                Return _Overlap
            End Get
            Set(value As Integer)
                _Overlap = value : Changed()
            End Set
        End Property

        Public Property Padding As Point
            Get
                Return _Padding
            End Get
            Set(value As Point)
                _Padding = value
                Dim tc As TabControl = TryCast(_Owner, TabControl)
                If tc IsNot Nothing Then tc.Padding = value
                Changed()
            End Set
        End Property

        ''' <summary>
        ''' This stub keeps Radius and Overlap only to repaint, and draws each tab as a square
        ''' rectangle within its own tab rectangle, unlike the library's control, which rounds the
        ''' tab corners by Radius and lets neighbouring tabs overlap by Overlap.
        ''' </summary>
        Public Property Radius As Integer
            Get
                Return _Radius
            End Get
            Set(value As Integer)
                _Radius = value : Changed()
            End Set
        End Property

        ''' <summary>
        ''' Setting this True draws no close mark in this stub, and CloserColor is never read,
        ''' unlike the library's control, which paints a close mark on the tabs in CloserColor when
        ''' this is True.
        ''' </summary>
        Public Property ShowTabCloser As Boolean
            Get
                Return _ShowTabCloser
            End Get
            Set(value As Boolean)
                _ShowTabCloser = value : Changed()
            End Set
        End Property

        Public Property TabBackColor As Color
            Get
                Return _TabBackColor
            End Get
            Set(value As Color)
                _TabBackColor = value : Changed()
            End Set
        End Property

        Public Property TabColorDark As Color
            Get
                Return _TabColorDark
            End Get
            Set(value As Color)
                _TabColorDark = value : Changed()
            End Set
        End Property

        Public Property TabColorLight As Color
            Get
                Return _TabColorLight
            End Get
            Set(value As Color)
                _TabColorLight = value : Changed()
            End Set
        End Property

        Public Property TextColor As Color
            Get
                Return _TextColor
            End Get
            Set(value As Color)
                _TextColor = value : Changed()
            End Set
        End Property

        Public Property TextColorDisabled As Color
            Get
                Return _TextColorDisabled
            End Get
            Set(value As Color)
                _TextColorDisabled = value : Changed()
            End Set
        End Property

        Public Property TextColorSelected As Color
            Get
                Return _TextColorSelected
            End Get
            Set(value As Color)
                _TextColorSelected = value : Changed()
            End Set
        End Property
    End Class

End Namespace

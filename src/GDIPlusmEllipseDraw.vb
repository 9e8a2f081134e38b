' Draws ellipses, rectangles and line callouts onto a GDI+ Graphics. Each routine maps stored page
' coordinates to device ones as Xorg + value × tmpPageScale. Auto-sized objects are resized to fit
' their text, and the ellipse, rectangle and callout store that new size back on the object in
' page units. Each routine then fills, frames and adds text. Ellipses are built as a path by
' mEllipseObject from their rotation, while rectangles rotate the whole Graphics about their
' centre and restore it afterwards.
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Namespace FreePhotomasterPro.NET
''' <summary>
''' GDI+ drawing of ellipses (楕円) and rectangles (矩形), with their rotation, alpha-blended fill
''' and text.
''' </summary>
Module GDIPlusmEllipseDraw

    ''' <summary>
    ''' Draws one ellipse, refitting its second corner and its text box first when it shows text and
    ''' is auto-sized.
    ''' </summary>
    Public Sub GDIPlusDrawEllipse(ByVal g As Graphics, ByVal tmpPageScale As Single, ByVal cObject As cEllipse, _
                                  Optional ByVal Xorg As Single = 0, Optional ByVal Yorg As Single = 0)
        If cObject Is Nothing Then Exit Sub
        With cObject
            Dim x1 As Single = Xorg + .PX1 * tmpPageScale, y1 As Single = Yorg + .PY1 * tmpPageScale
            Dim x2 As Single = Xorg + .PX2 * tmpPageScale, y2 As Single = Yorg + .PY2 * tmpPageScale
            If .FlagTextBoxShow And .AutoSize Then
                GetReCalculatedX2Y2(cObject, tmpPageScale, x1, y1, x2, y2, EnumObjectSelect.mm_Ellipse, Xorg, Yorg)
                ' The mapping is inverted to store page units, e.g. x2 = 250 with Xorg 50 and
                ' scale 2 stores PX2 = 100.
                .PX2 = (x2 - Xorg) / tmpPageScale
                .PY2 = (y2 - Yorg) / tmpPageScale
                ' Refreshed after PX2/PY2 change, so the text rectangle read further down matches
                ' the new size.
                mEllipseObject.GetTextBoxRectFromEllipse(cObject)
            End If
            ' Min/Max lets the corners be stored in any order, so the path never gets a negative
            ' width or height.
            Dim rf As RectangleF = RectangleF.FromLTRB(Math.Min(x1, x2), Math.Min(y1, y2), Math.Max(x1, x2), Math.Max(y1, y2))
            Dim center As New PointF(rf.Left + rf.Width / 2, rf.Top + rf.Height / 2)
            Using path As New GraphicsPath
                mEllipseObject.CreateGDIPlusEllipsePath(path, center, rf.Width / 2, rf.Height / 2, .rotation)
                Dim back As Integer = retColor(.BackColorIndex)
                If back <> -1 Then
                    Dim c As Color = cAlbum2.ToColor(back)
                    ' Alpha is 255 × (100 − AlphaBlendPercent) / 100, so the percent is
                    ' transparency, e.g. 30 gives 178.5, which CInt rounds to 178.
                    If .FlagAlphaBlend Then c = Color.FromArgb(CInt(255 * (100 - .AlphaBlendPercent) / 100), c)
                    Using br As New SolidBrush(c)
                        g.FillPath(br, path)
                    End Using
                End If
                ' A null pen style or a line color of -1 skips only the outline, not the fill or
                ' text.
                If .PenStyle <> cPenStyle.mm_PS_NULL And retColor(.LineColorIndex) <> -1 Then
                    ' The width is converted from points to pixels and then scaled: weight ×
                    ' CPointToPixelX × tmpPageScale.
                    Using p As Pen = CreateGDIPlusPen(.PenStyle, retLineWeight(.LineWeightIndex) * cPublicVar.CPointToPixelX * tmpPageScale, retColor(.LineColorIndex))
                        g.DrawPath(p, path)
                    End Using
                End If
            End Using
            If .FlagTextBoxShow Then
                ' The text rectangle comes back in page units, so it is scaled and offset here
                ' like the corners.
                Dim tr As RectangleF = mEllipseObject.GetRotatedEllipseTextBoxRect(cObject)
                GDIPlusDrawYokoTextInRect(g, New RectangleF(Xorg + tr.Left * tmpPageScale, Yorg + tr.Top * tmpPageScale, tr.Width * tmpPageScale, tr.Height * tmpPageScale), tmpPageScale, cObject)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Draws a rectangle with GDI+: turned about its centre by its rotation, filled, framed, and
    ''' with its text when it shows one (an auto-sized one takes the size of its text).
    ''' </summary>
    Public Sub GDIPlusDrawRect(ByVal g As Graphics, ByVal tmpPageScale As Single, ByVal cObject As cRect, _
                               Optional ByVal Xorg As Single = 0, Optional ByVal Yorg As Single = 0)
        If cObject Is Nothing Then Exit Sub
        With cObject
            Dim x1 As Single = Xorg + .PX1 * tmpPageScale, y1 As Single = Yorg + .PY1 * tmpPageScale
            Dim x2 As Single = Xorg + .PX2 * tmpPageScale, y2 As Single = Yorg + .PY2 * tmpPageScale
            If .FlagTextBoxShow And .AutoSize Then
                GetReCalculatedX2Y2(cObject, tmpPageScale, x1, y1, x2, y2, EnumObjectSelect.mm_Rect, Xorg, Yorg)
                .PX2 = (x2 - Xorg) / tmpPageScale
                .PY2 = (y2 - Yorg) / tmpPageScale
            End If
            Dim rf As RectangleF = RectangleF.FromLTRB(Math.Min(x1, x2), Math.Min(y1, y2), Math.Max(x1, x2), Math.Max(y1, y2))
            ' Saving the state lets Finally undo the rotation even if drawing throws, so later
            ' objects are not drawn rotated.
            Dim state As GraphicsState = g.Save()
            Try
                If .rotation <> 0 Then
                    Dim c As New PointF(rf.Left + rf.Width / 2, rf.Top + rf.Height / 2)
                    ' Translating, rotating and translating back turns about the centre, not the
                    ' origin; rotation is in radians, so π/2 becomes 90 degrees.
                    g.TranslateTransform(c.X, c.Y)
                    g.RotateTransform(CSng(.rotation * 180.0 / Math.PI))
                    g.TranslateTransform(-c.X, -c.Y)
                End If
                GDIPlusDrawBox(g, rf, tmpPageScale, .BackColorIndex, .LineColorIndex, .LineWeightIndex, .PenStyle, .FlagAlphaBlend, .AlphaBlendPercent)
                ' The text is drawn inside the same transform, so it turns with the box.
                If .FlagTextBoxShow Then GDIPlusDrawYokoTextInRect(g, rf, tmpPageScale, cObject)
            Finally
                g.Restore(state)
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Draws a line callout with GDI+: the leader from its start (with the begin arrow head) to the
    ''' bend point and on to the box, the box (background, frame) and, when blnDraw is True, its
    ''' text.
    ''' </summary>
    Public Sub GDIPlusDrawLineBalloon(ByVal g As Graphics, ByVal tmpPageScale As Single, ByVal cObject As cLineBalloon, _
                                      ByVal Xorg As Single, ByVal Yorg As Single, ByVal blnDraw As Boolean)
        If cObject Is Nothing Then Exit Sub
        With cObject
            Dim cx0 As Single = Xorg + .PL * tmpPageScale, cy0 As Single = Yorg + .pt * tmpPageScale
            Dim w As Single = .pW * tmpPageScale, h As Single = .pH * tmpPageScale
            If .AutoSize Then
                Dim sz As Size = GetAutoSizeTextBox(cObject, tmpPageScale, EnumObjectSelect.mm_LineBalloon)
                w = sz.Width : h = sz.Height
                ' The auto size is written back as pW/pH in page units.
                .pW = w / tmpPageScale : .pH = h / tmpPageScale
            End If
            Dim cx1 As Single = cx0 + w
            Dim cx2 As Single = Xorg + .JointStartX * tmpPageScale, cy2 As Single = Yorg + .JointStartY * tmpPageScale
            Dim cx3 As Single = Xorg + .JointMiddleX * tmpPageScale, cy3 As Single = Yorg + .JointMiddleY * tmpPageScale
            ' The leader ends on the vertical side of the box facing its start, which is the left
            ' edge when the start lies left of the box and the right edge otherwise.
            Dim edgeX As Single = If(cx2 < cx0, cx0, cx1)
            Dim lw As Single = retLineWeight(.LineWeightIndex)
            Dim col As Integer = retColor(.LineColorIndex)
            If .PenStyle <> cPenStyle.mm_PS_NULL And col <> -1 Then
                Using p As Pen = CreateGDIPlusPen(.PenStyle, lw * cPublicVar.CPointToPixelX * tmpPageScale, col)
                    ' There are three points: the start, the bend, then level with the bend to the
                    ' box edge.
                    g.DrawLines(p, New PointF() {New PointF(cx2, cy2), New PointF(cx3, cy3), New PointF(edgeX, cy3)})
                End Using
            End If
            ' Both arrow heads are called regardless of the pen check above; the begin head uses
            ' the bend-to-start segment and the end head the horizontal segment.
            GDIPlusDrawOneArrowHead(g, .BeginArrowHeadStyle, .BeginArrowHeadSize, lw, col, tmpPageScale, cx3, cy3, cx2, cy2)
            GDIPlusDrawOneArrowHead(g, .EndArrowHeadStyle, .EndArrowHeadSize, lw, col, tmpPageScale, cx3, cy3, edgeX, cy3)
            Dim rf As New RectangleF(cx0, cy0, w, h)
            ' The box is drawn after the leader, so it covers any part of the leader that overlaps
            ' it.
            GDIPlusDrawBox(g, rf, tmpPageScale, .BackColorIndex, .LineColorIndex, .LineWeightIndex, .PenStyle, .FlagAlphaBlend, .AlphaBlendPercent)
            If blnDraw Then GDIPlusDrawYokoTextInRect(g, rf, tmpPageScale, cObject)
        End With
    End Sub

End Module
End Namespace

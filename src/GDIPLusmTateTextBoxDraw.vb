' Lays out a vertical text box on a GDI+ Graphics. Its position and size are scaled by
' tmpPageScale and offset by Xorg/Yorg, and GDIPlusDrawBox draws the background and frame. Each
' text line then becomes a column of square cells, starting at the right edge and stepping left.
' Within a column the characters run downward from a start chosen by the vertical alignment.
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Namespace FreePhotomasterPro.NET
''' <summary>
''' GDI+ drawing of vertical text boxes (縦テキストボックス): the lines of the text become columns
''' read from right to left, each character upright under the one before.
''' </summary>
Module GDIPLusmTateTextBoxDraw

    Public Sub GDIPlusDrawTateText(ByVal g As Graphics, ByVal tmpPageScale As Single, ByVal cObject As cTextBox, _
                                   Optional ByVal Xorg As Single = 0, Optional ByVal Yorg As Single = 0)
        If cObject Is Nothing Then Exit Sub
        With cObject
            Dim x As Single = Xorg + .PL * tmpPageScale, y As Single = Yorg + .pt * tmpPageScale
            Dim w As Single = .pW * tmpPageScale, h As Single = .pH * tmpPageScale
            If .AutoSize Then
                ' An auto-sized box takes its width and height from GetAutoSizeTextBox instead of
                ' pW/pH, but the new size is not written back to the object.
                Dim sz As Size = GetAutoSizeTextBox(cObject, tmpPageScale, EnumObjectSelect.mm_TateTextBox)
                w = sz.Width : h = sz.Height
            End If
            Dim rf As New RectangleF(x, y, w, h)
            GDIPlusDrawBox(g, rf, tmpPageScale, .BackColorIndex, .LineColorIndex, .LineWeightIndex, .PenStyle, .FlagAlphaBlend, .AlphaBlendPercent)
            Dim s As String = .strText
            ' The box itself is drawn even when there is no text; only the characters are skipped.
            If s Is Nothing OrElse s.Length = 0 Then Exit Sub
            Dim fs As Single = .RectFontSize * tmpPageScale
            ' The floor of 2 keeps a small page scale from making an unusable font, e.g. size 10
            ' at scale 0.1 gives 1, raised to 2.
            If fs < 2 Then fs = 2
            Using f As Font = GetObjectFont(cObject, fs)
                ' Each cell is square and as large as the bigger of the line height and a
                ' full-width character's width, so every glyph fits both across and down.
                Dim cell As Single = Math.Max(f.GetHeight(g), g.MeasureString("あ", f).Width)
                Dim col As Integer = retColor(.RectFontColorIndex)
                ' A color of -1 is replaced by 0 so the text is still drawn.
                If col = -1 Then col = 0
                Using br As New SolidBrush(cAlbum2.ToColor(col))
                    Using sf As New StringFormat
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Center
                        ' CRLF is folded to LF first so splitting on LF leaves no stray CR in any
                        ' column.
                        Dim lines() As String = s.Replace(vbCrLf, vbLf).Split(CChar(vbLf))
                        Dim colX As Single = rf.Right - TextBoxMargin * tmpPageScale - cell
                        For Each l As String In lines
                            Dim total As Single = cell * l.Length
                            Dim cy As Single
                            Select Case .RectAlignV
                                ' Bottom alignment subtracts the column height (cell × character
                                ' count) from the inner bottom edge, e.g. 4 characters with cell
                                ' 20 start 80 above it.
                                Case mObjectCommon.nAlignV.mm_vDown : cy = rf.Bottom - TextBoxMargin * tmpPageScale - total
                                Case mObjectCommon.nAlignV.mm_vCenter : cy = rf.Top + (rf.Height - total) / 2
                                Case Else : cy = rf.Top + TextBoxMargin * tmpPageScale
                            End Select
                            For Each ch As Char In l
                                g.DrawString(ch.ToString, f, br, New RectangleF(colX, cy, cell, cell), sf)
                                cy += cell
                            Next
                            ' The next line moves one cell to the left; columns past the left edge
                            ' are not clipped here.
                            colX -= cell
                        Next
                    End Using
                End Using
            End Using
        End With
    End Sub

End Module
End Namespace

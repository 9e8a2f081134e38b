' Holds a colour as a hue in degrees plus saturation and lightness as fractions, and converts to
' and from System.Drawing.Color. The constructor is private, so callers outside the class get
' instances from FromRgb. ToRgb reverses the conversion by choosing one of six 60-degree hue
' sectors.
Namespace FreePhotomasterPro.NET
Public Class HslColor
    Private _h As Single
    Private _s As Single
    Private _l As Single

    Public ReadOnly Property H() As Single
        Get
            Return _h
        End Get
    End Property


    Public ReadOnly Property S() As Single
        Get
            Return _s
        End Get
    End Property


    Public ReadOnly Property L() As Single
        Get
            Return _l
        End Get
    End Property

    ''' <summary>
    ''' Out-of-range input is clamped, not rejected. A negative hue becomes 0 and one above 360
    ''' becomes 360. Saturation or lightness outside 0..1 is moved to the nearer end.
    ''' </summary>
    Private Sub New(ByVal hue As Single, ByVal saturation As Single, ByVal lightness As Single)
        If hue < 0 OrElse 360 <= hue Then
            If hue < 0 Then hue = 0
            If hue > 360 Then hue = 360
        End If
        If saturation < 0 OrElse 1 < saturation Then
            If saturation < 0 Then saturation = 0
            If saturation > 1 Then saturation = 1
        End If
        If lightness < 0 OrElse 1 < lightness Then
            If lightness < 0 Then lightness = 0
            If lightness > 1 Then lightness = 1
        End If

        _h = hue
        _s = saturation
        _l = lightness
    End Sub

    ''' <summary>
    ''' Lightness is the mean of the largest and smallest channel, chroma c is their difference, and
    ''' the dominant channel picks the hue sector. Example: (255, 0, 0) gives l = 0.5, c = 1, h = 0
    ''' and s = 1 / (2 - 1 - 0) = 1.
    ''' </summary>
    Public Shared Function FromRgb(ByVal rgb As Color) As HslColor
        Dim r As Single = CSng(rgb.R) / 255.0F
        Dim g As Single = CSng(rgb.G) / 255.0F
        Dim b As Single = CSng(rgb.B) / 255.0F
        Dim max As Single = Math.Max(r, Math.Max(g, b))
        Dim min As Single = Math.Min(r, Math.Min(g, b))

        Dim h As Single, s As Single, l As Single
        l = (max + min) / 2.0F
        If max = min Then
            h = 0.0F
            s = 0.0F
        Else
            Dim c As Single = max - min
            If max = r Then
                h = (g - b) / c
            ElseIf max = g Then
                h = (b - r) / c + 2.0F
            Else
                h = (r - g) / c + 4.0F
            End If

            h *= 60.0F
            ' A red-dominant colour with more blue than green yields a negative hue. For example,
            ' (255, 0, 128) gives about -30.1, which wraps to about 329.9.
            If h < 0.0F Then
                h += 360.0F
            End If

            If l < 0.5F Then
                s = c / (max + min)
            Else
                s = c / (2.0F - max - min)
            End If
        End If

        Return New HslColor(h, s, l)
    End Function

    ''' <summary>
    ''' v1 is the chroma, m the smallest channel and v2 the largest; v3 is the middle channel,
    ''' rising with f in even sectors and falling in odd ones. Example: h = 0, s = 1, l = 0.5 gives
    ''' i = 0, f = 0, v1 = 1, m = 0, v2 = 1 and v3 = 0, which becomes an opaque (255, 0, 0).
    ''' </summary>
    Public Shared Function ToRgb(ByVal hsl As HslColor) As Color
        Dim h As Single = hsl.H
        Dim s As Single = hsl.S
        Dim l As Single = hsl.L

        Dim r As Single
        Dim g As Single
        Dim b As Single
        If s = 0 Then
            r = l
            g = l
            b = l
        Else
            Dim v1, v2 As Single
            Dim hue As Single = h / 60.0F

            Dim i As Integer = CInt(Math.Floor(CDbl(hue)))
            Dim f As Single = hue - CSng(CDbl(i))
            If l < 0.5F Then
                v1 = 2.0F * s * l
            Else
                v1 = 2.0F * s * (1.0F - l)
            End If
            Dim m As Single = l - (v1 / 2.0F)
            v2 = v1 + m

            Dim v3 As Single
            If i Mod 2 = 0 Then
                v3 = l + v1 * (f - 0.5F)
            Else
                v3 = l - v1 * (f - 0.5F)
            End If

            Select Case i
                Case 0
                    r = v2
                    g = v3
                    b = m
                Case 1
                    r = v3
                    g = v2
                    b = m
                Case 2
                    r = m
                    g = v2
                    b = v3
                Case 3
                    r = m
                    g = v3
                    b = v2
                Case 4
                    r = v3
                    g = m
                    b = v2
                Case 5
                    r = v2
                    g = m
                    b = v3
            End Select
        End If

        Return Color.FromArgb(CInt(Math.Round(CDbl(r * 255.0F))), CInt(Math.Round(CDbl(g * 255.0F))), CInt(Math.Round(CDbl(b * 255.0F))))
    End Function
End Class
End Namespace

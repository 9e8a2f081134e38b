Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' The display size and alignment of each album picture in its frame: the size rate (1 is the
''' picture fitted to the frame, each step down 5% smaller) and the horizontal and vertical
''' alignment of the smaller picture in the frame.
''' </summary>
Module cPicSizeRate

    Public Enum EnumPicSizeRate
        mm_Rate1 = 1
        mm_Rate2
        mm_Rate3
        mm_Rate4
        mm_Rate5
        mm_Rate6
        mm_Rate7
        mm_Rate8
        mm_Rate9
        mm_Rate10
        mm_Rate11
        mm_Rate12
        mm_Rate13
        mm_Rate14
        mm_Rate15
    End Enum

    Public Enum EnumAlign
        MM_AlignH = 0
        MM_AlignV = 1
    End Enum

    ''' <summary>
    ''' Per album picture (index = picture number): size rate and alignment.
    ''' </summary>
    Public m_PicSizeRates() As EnumPicSizeRate
    Public m_PicAlignH() As mObjectCommon.nAlignH
    Public m_PicAlignV() As mObjectCommon.nAlignV

    Private Const RateStep As Single = 0.05F

    ''' <summary>
    ''' The highest value of an enum type (of the rates when given GetType(EnumPicSizeRate)).
    ''' </summary>
    Public Function GetMaxEnumPicSizeRate(ByVal EnumType As Type) As Integer
        Dim rVal As Integer = Integer.MinValue
        For Each v As Integer In [Enum].GetValues(EnumType)
            If v > rVal Then rVal = v
        Next
        Return rVal
    End Function

    ''' <summary>
    ''' The scale of a size rate: 1 for mm_Rate1, 5% less for each step.
    ''' </summary>
    Public Function GetPicSizeRateScale(ByVal Rate As EnumPicSizeRate) As Single
        Dim r As Integer = CInt(Rate)
        If r < 1 Then r = 1
        Return Math.Max(0.05F, 1.0F - (r - 1) * RateStep)
    End Function

    ''' <summary>
    ''' Shrinks the fitted picture (L, T, W, H) by the size rate and places it in the frame of
    ''' FrameW by FrameH by the alignment. A picture that fills the frame along an axis stays at 0
    ''' along it.
    ''' </summary>
    Public Sub GetPicSizeRateLocation(ByRef L As Single, ByRef T As Single, ByRef W As Single, ByRef H As Single, _
                                      ByVal FrameW As Single, ByVal FrameH As Single, ByVal Rate As EnumPicSizeRate, _
                                      ByVal AlignH As mObjectCommon.nAlignH, ByVal AlignV As mObjectCommon.nAlignV)
        Dim s As Single = GetPicSizeRateScale(Rate)
        W = W * s
        H = H * s
        Select Case AlignH
            Case mObjectCommon.nAlignH.mm_hLeft : L = 0
            Case mObjectCommon.nAlignH.mm_hRight : L = FrameW - W
            Case Else : L = (FrameW - W) / 2
        End Select
        Select Case AlignV
            Case mObjectCommon.nAlignV.mm_vUp : T = 0
            Case mObjectCommon.nAlignV.mm_vDown : T = FrameH - H
            Case Else : T = (FrameH - H) / 2
        End Select
    End Sub

    Private Sub ResetEntry(ByVal i As Integer)
        m_PicSizeRates(i) = EnumPicSizeRate.mm_Rate1
        m_PicAlignH(i) = mObjectCommon.nAlignH.mm_Center
        m_PicAlignV(i) = mObjectCommon.nAlignV.mm_vCenter
    End Sub

    ''' <summary>
    ''' Sizes the arrays for pictures 0 to Kosu, every picture at the fitted size, centred.
    ''' </summary>
    Public Sub SetPicSizeRateArray(ByVal Kosu As Integer)
        If Kosu < 0 Then Kosu = 0
        ReDim m_PicSizeRates(Kosu)
        ReDim m_PicAlignH(Kosu)
        ReDim m_PicAlignV(Kosu)
        For i As Integer = 0 To Kosu
            ResetEntry(i)
        Next i
    End Sub

    ''' <summary>
    ''' Resizes the arrays to pictures 0 to Kosu keeping the existing entries; new pictures are at
    ''' the fitted size, centred.
    ''' </summary>
    Public Sub SetPreservePicSizeRateArray(ByVal Kosu As Integer)
        Dim old As Integer = cDrawPicture.GetUbound(m_PicSizeRates, 0)
        If Kosu < 0 Then Kosu = 0
        ReDim Preserve m_PicSizeRates(Kosu)
        ReDim Preserve m_PicAlignH(Kosu)
        ReDim Preserve m_PicAlignV(Kosu)
        For i As Integer = old + 1 To Kosu
            ResetEntry(i)
        Next i
    End Sub

    ''' <summary>
    ''' Puts pictures NStart to NEnd back to the fitted size, centred.
    ''' </summary>
    Public Sub ResetPicSizeRateArray(ByVal NStart As Integer, ByVal NEnd As Integer)
        If m_PicSizeRates Is Nothing Then Exit Sub
        For i As Integer = Math.Max(0, NStart) To Math.Min(NEnd, m_PicSizeRates.Length - 1)
            ResetEntry(i)
        Next i
    End Sub

    ''' <summary>
    ''' Exchanges the size and alignment of pictures NSrc and NDest.
    ''' </summary>
    Public Sub SwapPicSizeRateArray(ByVal NSrc As Integer, ByVal NDest As Integer)
        Dim r As EnumPicSizeRate = m_PicSizeRates(NSrc)
        m_PicSizeRates(NSrc) = m_PicSizeRates(NDest)
        m_PicSizeRates(NDest) = r
        Dim h As mObjectCommon.nAlignH = m_PicAlignH(NSrc)
        m_PicAlignH(NSrc) = m_PicAlignH(NDest)
        m_PicAlignH(NDest) = h
        Dim v As mObjectCommon.nAlignV = m_PicAlignV(NSrc)
        m_PicAlignV(NSrc) = m_PicAlignV(NDest)
        m_PicAlignV(NDest) = v
    End Sub

    ''' <summary>
    ''' Sets an alignment (horizontal for MM_AlignH, vertical for MM_AlignV): on the given picture's
    ''' entries (PicAlignH, PicAlignV), or on every picture when FlagAll is True.
    ''' </summary>
    Public Sub SetPicAlign(ByVal FlagAll As Boolean, ByVal AlignKind As EnumAlign, ByVal AlignH As mObjectCommon.nAlignH, ByVal AlignV As mObjectCommon.nAlignV, _
                           ByRef PicAlignH As mObjectCommon.nAlignH, ByRef PicAlignV As mObjectCommon.nAlignV, ByVal FlagRenewal As Boolean)
        If AlignKind = EnumAlign.MM_AlignH Then
            PicAlignH = AlignH
        Else
            PicAlignV = AlignV
        End If
        If FlagAll And m_PicAlignH IsNot Nothing Then
            For i As Integer = 0 To m_PicAlignH.Length - 1
                If AlignKind = EnumAlign.MM_AlignH Then
                    m_PicAlignH(i) = AlignH
                Else
                    m_PicAlignV(i) = AlignV
                End If
            Next i
        End If
    End Sub

End Module
End Namespace

' Fills the temporary layout arrays tempLayoutName and tempStyle from tmLayoutName and tmStyle, so
' that later code can work on a copy of the current layout. Both sets are indexed (i, j, bp), with
' i from 0 to 3, j from 0 to 5 and bp as the page. After the full copy, each version check on
' VerName decides one of two things for a group of style fields. When the check is true, those
' fields are copied again from tmStyle. When it is false, they get fixed defaults. Callers must
' fill tmStyle and tmLayoutName before calling.
Imports System.Drawing.Printing


Namespace FreePhotomasterPro.NET
Partial Module cAlbumAddPreview

#Region "初期化"

    ''' <summary>
    ''' DEFAULT時の一時変数にセット
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetDeFaultTempLayoutSettingData(ByVal VerName As String)

        Dim bp As Integer
        Dim i, j As Integer
        ' The page upper bound comes from tmStyle through cDrawPicture.GetUbound with argument 2.
        ' Only the first two passes use it; the later version blocks loop over bp from 0 to 9.
        Dim pageUbound As Integer = cDrawPicture.GetUbound(tmStyle, 2)

        For bp = 0 To pageUbound
            '-------レイアウト名称--------------------
            For i = 0 To 3
                For j = 0 To 5
                    ' Each name and style entry is assigned whole. The version blocks below then
                    ' set only the fields they cover, on top of this.
                    tempLayoutName(i, j, bp) = tmLayoutName(i, j, bp)

                    'レイアウト情報
                    tempStyle(i, j, bp) = tmStyle(i, j, bp)
                Next
            Next
        Next

        ' This runs only when the 1.09 check is false, that is, for VerName values that the check
        ' does not report as over that version.
        If mFileOpenNew.IsVerNameOverVersion109(VerName) = False Then
            Call cAlbum1.SetRegularMamezuData()
        End If

        'レイアウト情報
        'Ver2.09.20over
        If mFileSave.IsVersionNameOver(VerName, "ProVer2.09.20", String.Empty) = True Then
            '枠情報(Ver2.09.20～)
            Try
                ' The empty Catch means an exception, such as an index past an array bound,
                ' silently ends this pass. Entries copied before the failure keep their new values
                ' and the rest keep whatever they held before.
                For bp = 0 To pageUbound
                    For i = 0 To 3
                        For j = 0 To 5
                            tempStyle(i, j, bp).tmKeisenStyle2 = tmStyle(i, j, bp).tmKeisenStyle2
                        Next
                    Next
                Next
            Catch
            End Try
        End If
        'レイアウト情報
        'Ver2.10.19over
        If mFileSave.IsVersionNameOver(VerName, "ProVer2.10.19", String.Empty) = True Then
            Try
                ' Versions over ProVer2.09.20 pass the earlier check first, so such data gets both
                ' this copy and the frame-style copy above it.
                For bp = 0 To 9
                    For i = 0 To 3
                        For j = 0 To 5
                            tempStyle(i, j, bp).tmTitleAutoSize = tmStyle(i, j, bp).tmTitleAutoSize
                        Next
                    Next
                Next
            Catch
            End Try
        Else
            ' For older VerName values, title auto sizing is turned off in every cell of pages 0
            ' to 9, whatever tmStyle holds.
            For bp = 0 To 9
                For i = 0 To 3
                    For j = 0 To 5
                        tempStyle(i, j, bp).tmTitleAutoSize = False
                    Next
                Next
            Next
        End If

        'v3.1.14
        If mFileSave.IsVersionNameOver(VerName, "ProVer3.01.12", String.Empty) = True Then
            Try
                For bp = 0 To 9
                    For i = 0 To 3
                        For j = 0 To 5
                            ' Height, visibility and both alignments of the header and footer logo
                            ' are copied as one group. A failure part way leaves some cells copied
                            ' and others not.
                            tempStyle(i, j, bp).tmHeaderLogoinfo.LogoHeight = tmStyle(i, j, bp).tmHeaderLogoinfo.LogoHeight
                            tempStyle(i, j, bp).tmHeaderLogoinfo.FlagShow = tmStyle(i, j, bp).tmHeaderLogoinfo.FlagShow
                            tempStyle(i, j, bp).tmHeaderLogoinfo.AlignH = tmStyle(i, j, bp).tmHeaderLogoinfo.AlignH
                            tempStyle(i, j, bp).tmHeaderLogoinfo.AlignV = tmStyle(i, j, bp).tmHeaderLogoinfo.AlignV
                            tempStyle(i, j, bp).tmFooterLogoinfo.LogoHeight = tmStyle(i, j, bp).tmFooterLogoinfo.LogoHeight
                            tempStyle(i, j, bp).tmFooterLogoinfo.FlagShow = tmStyle(i, j, bp).tmFooterLogoinfo.FlagShow
                            tempStyle(i, j, bp).tmFooterLogoinfo.AlignH = tmStyle(i, j, bp).tmFooterLogoinfo.AlignH
                            tempStyle(i, j, bp).tmFooterLogoinfo.AlignV = tmStyle(i, j, bp).tmFooterLogoinfo.AlignV
                        Next
                    Next
                Next
            Catch
            End Try
        Else
            'ｽ分前
            For bp = 0 To 9
                For i = 0 To 3
                    For j = 0 To 5
                        ' For older data, the logo height is taken from the header height tmHeadH,
                        ' and below from the footer height tmFootH. The logos are hidden, and the
                        ' alignments are still copied from tmStyle.
                        tempStyle(i, j, bp).tmHeaderLogoinfo.LogoHeight = tmStyle(i, j, bp).tmHeadH
                        tempStyle(i, j, bp).tmHeaderLogoinfo.FlagShow = False
                        tempStyle(i, j, bp).tmHeaderLogoinfo.AlignH = tmStyle(i, j, bp).tmHeaderLogoinfo.AlignH
                        tempStyle(i, j, bp).tmHeaderLogoinfo.AlignV = tmStyle(i, j, bp).tmHeaderLogoinfo.AlignV
                        tempStyle(i, j, bp).tmFooterLogoinfo.LogoHeight = tmStyle(i, j, bp).tmFootH
                        tempStyle(i, j, bp).tmFooterLogoinfo.FlagShow = False
                        tempStyle(i, j, bp).tmFooterLogoinfo.AlignH = tmStyle(i, j, bp).tmFooterLogoinfo.AlignH
                        tempStyle(i, j, bp).tmFooterLogoinfo.AlignV = tmStyle(i, j, bp).tmFooterLogoinfo.AlignV
                    Next
                Next
            Next
        End If


        'v3.4.24
        If mFileSave.IsVersionNameOver(VerName, "ProVer3.04.23", String.Empty) = True Then
            ' The two copies have separate Try blocks, so if copying tmPTV fails, tmTCV is still
            ' attempted.
            Try
                For bp = 0 To 9
                    For i = 0 To 3
                        For j = 0 To 5
                            tempStyle(i, j, bp).tmPTV = tmStyle(i, j, bp).tmPTV
                        Next
                    Next
                Next
            Catch
            End Try
            Try
                For bp = 0 To 9
                    For i = 0 To 3
                        For j = 0 To 5
                            tempStyle(i, j, bp).tmTCV = tmStyle(i, j, bp).tmTCV
                        Next
                    Next
                Next
            Catch
            End Try
        Else
            'ｽ分前
            For bp = 0 To 9
                For i = 0 To 3
                    For j = 0 To 5
                        ' For older data, both vertical settings default to Top, using
                        ' EnumTabuleVertical here and EnumTabuleCarenderVertical below.
                        tempStyle(i, j, bp).tmPTV = EnumTabuleVertical.Top
                    Next
                Next
            Next
            For bp = 0 To 9
                For i = 0 To 3
                    For j = 0 To 5
                        tempStyle(i, j, bp).tmTCV = EnumTabuleCarenderVertical.Top
                    Next
                Next
            Next
        End If

        'v3.7
        If mFileSave.IsVersionNameOver(VerName, "ProVer3.06.15", String.Empty) = True Then
            Try
                For bp = 0 To 9
                    For i = 0 To 3
                        For j = 0 To 5
                            ' Header and footer auto size are copied together inside one Try
                            ' block.
                            tempStyle(i, j, bp).tmHeaderAutoSize = tmStyle(i, j, bp).tmHeaderAutoSize
                            tempStyle(i, j, bp).tmFooterAutoSize = tmStyle(i, j, bp).tmFooterAutoSize
                        Next
                    Next
                Next
            Catch
            End Try
        Else
            'ｽ分前
            For bp = 0 To 9
                For i = 0 To 3
                    For j = 0 To 5
                        ' For older data, header and footer auto sizing default to True. This is
                        ' the reverse of the title auto size default above, which is False.
                        tempStyle(i, j, bp).tmHeaderAutoSize = True
                        tempStyle(i, j, bp).tmFooterAutoSize = True
                    Next
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' 内部使用
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum EnumAddPreview
        ''' <summary>
        ''' With no values given, Visual Basic numbers these members 0 and 1, in declaration order.
        ''' </summary>
        mm_AlbumAdd
        mm_AlbumPreview
    End Enum


#End Region


End Module
End Namespace

' Fills a shared array with 42 Japanese font face names, offers a lookup that falls back to the
' first name for an index past the end, and loads every name into a toolbar combo box.
' SetFontNameArray has to run before GetFontNameArray or InitialSetComboFontName, because both
' read the array's upper bound and would fail while it is still Nothing. The combo box starts on
' the first name and is left disabled.
Namespace FreePhotomasterPro.NET
Module mFontName
    ''' <summary>
    ''' Stays Nothing until SetFontNameArray runs; index 0 is the fallback and default entry.
    ''' </summary>
    Public FontNameArray() As String

    Public Sub SetFontNameArray()
        Dim Index As Integer
        ' Upper bound 41 gives 42 slots, exactly the number of names assigned below; adding a name
        ' without raising the bound makes the assignment past index 41 throw.
        ReDim mFontName.FontNameArray(41)
        Index = 0
        mFontName.FontNameArray(Index) = "ＭＳ 明朝"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "ＭＳ Ｐ明朝"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "ＭＳ ゴシック"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "ＭＳ Ｐゴシック"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HG丸ｺﾞｼｯｸM-PRO"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGP創英角ｺﾞｼｯｸUB"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGP創英角ﾎﾟｯﾌﾟ体"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGP創英ﾌﾟﾚｾﾞﾝｽEB"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGP教科書体"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGP明朝B"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGP明朝E"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGP楷書体"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGP正楷書体"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGP祥南行書体"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGP行書体"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGPｺﾞｼｯｸE"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGPｺﾞｼｯｸM"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGS創英角ｺﾞｼｯｸUB"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGS創英角ﾎﾟｯﾌﾟ体"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGS創英ﾌﾟﾚｾﾞﾝｽEB"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGS教科書体"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGS明朝B"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGS明朝E"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGS楷書体"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGS正楷書体"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGS祥南行書体"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGS行書体"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGSｺﾞｼｯｸE"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGSｺﾞｼｯｸM"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HG創英角ｺﾞｼｯｸUB"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HG創英角ﾎﾟｯﾌﾟ体"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HG創英ﾌﾟﾚｾﾞﾝｽEB"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HG教科書体"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HG明朝B"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HG明朝E"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HG楷書体"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HG正楷書体"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HG正楷書体-PRO"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HG祥南行書体"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HG行書体"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGｺﾞｼｯｸE"
        Index = Index + 1
        mFontName.FontNameArray(Index) = "HGｺﾞｼｯｸM"
    End Sub

    ''' <summary>
    ''' Only the upper bound is checked; because Index is ByRef, an index of 50 resets the caller's
    ''' variable to 0 and returns the first name.
    ''' </summary>
    Public Function GetFontNameArray(ByRef Index As Integer) As String
        If Index <= cDrawPicture.GetUbound(mFontName.FontNameArray, 0) Then
            Return mFontName.FontNameArray(Index)
        Else
            Index = 0
            Return mFontName.FontNameArray(0)
        End If
    End Function

    Public Sub InitialSetComboFontName(ByVal ComboFontName As System.Windows.Forms.ToolStripComboBox)
        Dim Index As Integer

        ' Each loop value stays within the upper bound, so GetFontNameArray never resets the ByRef
        ' loop counter and the loop cannot restart.
        With ComboFontName
            ' Redraw is suspended while all 42 items are added and resumed by EndUpdate below.
            .BeginUpdate()
            .Items.Clear()

            For Index = 0 To cDrawPicture.GetUbound(mFontName.FontNameArray, 0)
                .Items.Add(mFontName.GetFontNameArray(Index))
            Next
            ' Setting SelectedIndex to 0 needs at least one item, which the filled array
            ' guarantees.
            .SelectedIndex = 0  'デフォルトはＭＳ 明朝
            .EndUpdate()
            .Enabled = False
        End With
    End Sub
End Module
End Namespace

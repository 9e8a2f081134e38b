' Takes snapshots of the album cover settings and the registered-word settings held in the shared
' cPublicVar state, and writes them back later. Each class pairs a Reserve method, which copies
' the current shared values into its private fields, with a Set method, which copies those fields
' back into cPublicVar. Each instance holds one snapshot, so Reserve must run before Set, or Set
' writes the fields' default values. Set does not clear the snapshot, so one Reserve can be
' restored any number of times, and a new Reserve overwrites the old one.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing


Namespace FreePhotomasterPro.NET
#Region "photofunの逆行"
''' <summary>
''' Holds one copy of every cover setting, from title and item choices to fonts, alignment, widths,
''' underlines, outer line and print orientation.
''' </summary>
Public Class cReDoUnDoCover
	'表紙
	
	Dim tempAlbumCoverTitleIndex As Integer
	''' <summary>
	''' These three arrays have ten slots (indices 0 to 9). Both copy methods loop to the upper
	''' bound of the matching shared array, so those shared arrays must not have more than ten
	''' elements.
	''' </summary>
	Dim tempAlbumFlagCoverShowCheck(9) As Boolean
	Dim tempAlbumCoverItemIndex(9) As Integer
	Dim tempAlbumCoverContents(9) As String
	''' <summary>
	''' These two arrays have no fixed size; ReserveCover resizes them to match the shared candidate
	''' lists on each call.
	''' </summary>
	Dim tempAlbumCoverTitleCandidates() As String
	Dim tempAlbumCoverItemCandidates() As String
	Dim tempAlbumCoverOuterLineIndex As Integer
	Dim tempAlbumCoverOuterLineBoldIndex As Integer
	Dim tempAlbumCoverTitleFontNameIndex As Integer
	Dim tempAlbumCoverTitleFontSizeIndex As Integer
	Dim tempAlbumCoverTitleFontBoldIndex As Integer
	Dim tempAlbumCoverTitleUnderLineIndex As Integer
	Dim tempAlbumCoverItemFontNameIndex As Integer
	Dim tempAlbumCoverItemFontSizeIndex As Integer
	Dim tempAlbumCoverItemFontBoldIndex As Integer
    Dim tempAlbumCoverItemAlignIndex As Integer
    Dim tempAlbumCoverItemWidthIndex As Integer
    Dim tempAlbumCoverItemUnderLineIndex As Integer
	Dim tempAlbumCoverContentsFontNameIndex As Integer
	Dim tempAlbumCoverContentsFontSizeIndex As Integer
	Dim tempAlbumCoverContentsFontBoldIndex As Integer
    Dim tempAlbumCoverContentsAlignIndex As Integer
    Dim tempAlbumCoverContentsWidthIndex As Integer
    Dim tempAlbumCoverContentsUnderLineIndex As Integer
	Dim tempAlbumFlagCoverPrintOrientation As Integer
	
    '新しいデータの作成
    Public Sub ReserveCover()
        '表紙
        tempAlbumCoverTitleIndex = cPublicVar.CoverTitleIndex
        ' Copies element by element into the snapshot's own array instead of keeping a reference
        ' to the shared one, so later edits to cPublicVar do not change the snapshot.
        For i As Integer = 0 To cDrawPicture.GetUbound(cPublicVar.FlagCoverShowCheck, 0)
            tempAlbumFlagCoverShowCheck(i) = cPublicVar.FlagCoverShowCheck(i)
        Next i
        For i As Integer = 0 To cDrawPicture.GetUbound(cPublicVar.CoverItemIndex, 0)
            tempAlbumCoverItemIndex(i) = cPublicVar.CoverItemIndex(i)
        Next i
        For i As Integer = 0 To cDrawPicture.GetUbound(cPublicVar.CoverContents, 0)
            tempAlbumCoverContents(i) = cPublicVar.CoverContents(i)
        Next i
        ' Sizes the snapshot to the current source length before copying. For example, a source
        ' with three candidates (upper bound 2) gives a snapshot with upper bound 2, which follows
        ' the list whether it grew or shrank since the last call. Every element is then
        ' overwritten, so Preserve keeps no old values.
        ReDim Preserve tempAlbumCoverTitleCandidates(cDrawPicture.GetUbound(cPublicVar.CoverTitleCandidates, 0))
        For i As Integer = 0 To cDrawPicture.GetUbound(cPublicVar.CoverTitleCandidates, 0)
            tempAlbumCoverTitleCandidates(i) = cPublicVar.CoverTitleCandidates(i)
        Next i
        ReDim Preserve tempAlbumCoverItemCandidates(cDrawPicture.GetUbound(cPublicVar.CoverItemCandidates, 0))
        For i As Integer = 0 To cDrawPicture.GetUbound(cPublicVar.CoverItemCandidates, 0)
            tempAlbumCoverItemCandidates(i) = cPublicVar.CoverItemCandidates(i)
        Next i
        tempAlbumCoverOuterLineIndex = cPublicVar.CoverOuterLineIndex
        tempAlbumCoverOuterLineBoldIndex = cPublicVar.CoverOuterLineBoldIndex
        tempAlbumCoverTitleFontNameIndex = cPublicVar.CoverTitleFontNameIndex
        tempAlbumCoverTitleFontSizeIndex = cPublicVar.CoverTitleFontSizeIndex
        tempAlbumCoverTitleFontBoldIndex = cPublicVar.CoverTitleFontBoldIndex
        tempAlbumCoverTitleUnderLineIndex = cPublicVar.CoverTitleUnderLineIndex
        tempAlbumCoverItemFontNameIndex = cPublicVar.CoverItemFontNameIndex
        tempAlbumCoverItemFontSizeIndex = cPublicVar.CoverItemFontSizeIndex
        tempAlbumCoverItemFontBoldIndex = cPublicVar.CoverItemFontBoldIndex
        tempAlbumCoverItemAlignIndex = cPublicVar.CoverItemAlignIndex
        tempAlbumCoverItemWidthIndex = cPublicVar.CoverItemWidthIndex
        tempAlbumCoverItemUnderLineIndex = cPublicVar.CoverItemUnderLineIndex
        tempAlbumCoverContentsFontNameIndex = cPublicVar.CoverContentsFontNameIndex
        tempAlbumCoverContentsFontSizeIndex = cPublicVar.CoverContentsFontSizeIndex
        tempAlbumCoverContentsFontBoldIndex = cPublicVar.CoverContentsFontBoldIndex
        tempAlbumCoverContentsAlignIndex = cPublicVar.CoverContentsAlignIndex
        tempAlbumCoverContentsWidthIndex = cPublicVar.CoverContentsWidthIndex
        tempAlbumCoverContentsUnderLineIndex = cPublicVar.CoverContentsUnderLineIndex
        tempAlbumFlagCoverPrintOrientation = cPublicVar.FlagCoverPrintOrientation
    End Sub

    ''' <summary>
    ''' Restores every value captured by the last ReserveCover call on this instance into
    ''' cPublicVar.
    ''' </summary>
    Public Sub SetCover()

        '設定値

        '表紙
        cPublicVar.CoverTitleIndex = tempAlbumCoverTitleIndex
        ' The fixed-size shared arrays keep their identity and only have their elements
        ' overwritten, so code holding a reference to them sees the restored values.
        For i As Integer = 0 To cDrawPicture.GetUbound(cPublicVar.FlagCoverShowCheck, 0)
            cPublicVar.FlagCoverShowCheck(i) = tempAlbumFlagCoverShowCheck(i)
        Next i
        For i As Integer = 0 To cDrawPicture.GetUbound(cPublicVar.CoverItemIndex, 0)
            cPublicVar.CoverItemIndex(i) = tempAlbumCoverItemIndex(i)
        Next i
        For i As Integer = 0 To cDrawPicture.GetUbound(cPublicVar.CoverContents, 0)
            cPublicVar.CoverContents(i) = tempAlbumCoverContents(i)
        Next i
        ' Replaces the shared candidate array with a new one sized to the snapshot, so the
        ' restored list has exactly the snapshot's length. The following loop is bounded by that
        ' new array.
        ReDim cPublicVar.CoverTitleCandidates(cDrawPicture.GetUbound(tempAlbumCoverTitleCandidates, 0))
        For i As Integer = 0 To cDrawPicture.GetUbound(cPublicVar.CoverTitleCandidates, 0)
            cPublicVar.CoverTitleCandidates(i) = tempAlbumCoverTitleCandidates(i)
        Next i
        ReDim cPublicVar.CoverItemCandidates(cDrawPicture.GetUbound(tempAlbumCoverItemCandidates, 0))
        For i As Integer = 0 To cDrawPicture.GetUbound(cPublicVar.CoverItemCandidates, 0)
            cPublicVar.CoverItemCandidates(i) = tempAlbumCoverItemCandidates(i)
        Next i
        cPublicVar.CoverOuterLineIndex = tempAlbumCoverOuterLineIndex
        cPublicVar.CoverOuterLineBoldIndex = tempAlbumCoverOuterLineBoldIndex
        cPublicVar.CoverTitleFontNameIndex = tempAlbumCoverTitleFontNameIndex
        cPublicVar.CoverTitleFontSizeIndex = tempAlbumCoverTitleFontSizeIndex
        cPublicVar.CoverTitleFontBoldIndex = tempAlbumCoverTitleFontBoldIndex
        cPublicVar.CoverTitleUnderLineIndex = tempAlbumCoverTitleUnderLineIndex
        cPublicVar.CoverItemFontNameIndex = tempAlbumCoverItemFontNameIndex
        cPublicVar.CoverItemFontSizeIndex = tempAlbumCoverItemFontSizeIndex
        cPublicVar.CoverItemFontBoldIndex = tempAlbumCoverItemFontBoldIndex
        cPublicVar.CoverItemAlignIndex = tempAlbumCoverItemAlignIndex
        cPublicVar.CoverItemWidthIndex = tempAlbumCoverItemWidthIndex
        cPublicVar.CoverItemUnderLineIndex = tempAlbumCoverItemUnderLineIndex
        cPublicVar.CoverContentsFontNameIndex = tempAlbumCoverContentsFontNameIndex
        cPublicVar.CoverContentsFontSizeIndex = tempAlbumCoverContentsFontSizeIndex
        cPublicVar.CoverContentsFontBoldIndex = tempAlbumCoverContentsFontBoldIndex
        cPublicVar.CoverContentsAlignIndex = tempAlbumCoverContentsAlignIndex
        cPublicVar.CoverContentsWidthIndex = tempAlbumCoverContentsWidthIndex
        cPublicVar.CoverContentsUnderLineIndex = tempAlbumCoverContentsUnderLineIndex
        cPublicVar.FlagCoverPrintOrientation = tempAlbumFlagCoverPrintOrientation

    End Sub

End Class

''' <summary>
''' Snapshot and restore for the registered-word table and its two tab values, using the same
''' Reserve-then-Set order as the cover class.
''' </summary>
Public Class cReDoUnDoRegWord
	
	'文字の登録内容を保存
	
	Dim tempAlbumRegWordTabTC As Integer
	Dim tempAlbumRegWordTabHF As Integer
    ''' <summary>
    ''' A 21 by 6 grid (indices 0 to 20 and 0 to 5). The copy loops take both bounds from the shared
    ''' RegWordArray, so that array must fit inside this grid.
    ''' </summary>
    Dim tempAlbumRegWordArray(20, 5) As String
    '新しいデータの作成
    Public Sub ReserveRegWord()

        'regword
        tempAlbumRegWordTabTC = cPublicVar.m_RegWordTabTC
        tempAlbumRegWordTabHF = cPublicVar.m_RegWordTabHF

        ' Walks the shared grid row by row, using dimension 0 for rows and dimension 1 for
        ' columns, and copies each cell's string into the snapshot.
        For i As Integer = 0 To cDrawPicture.GetUbound(cPublicVar.RegWordArray, 0)
            For j As Integer = 0 To cDrawPicture.GetUbound(cPublicVar.RegWordArray, 1)
                tempAlbumRegWordArray(i, j) = cPublicVar.RegWordArray(i, j)
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Writes the saved tab values and the whole grid back into cPublicVar, using the shared
    ''' array's current dimensions.
    ''' </summary>
    Public Sub SetRegWord()

        '設定値

        cPublicVar.m_RegWordTabTC = tempAlbumRegWordTabTC
        cPublicVar.m_RegWordTabHF = tempAlbumRegWordTabHF

        ' The shared grid is not reallocated; each cell is overwritten in place, so the array
        ' keeps its existing size.
        For i As Integer = 0 To cDrawPicture.GetUbound(cPublicVar.RegWordArray, 0)
            For j As Integer = 0 To cDrawPicture.GetUbound(cPublicVar.RegWordArray, 1)
                cPublicVar.RegWordArray(i, j) = tempAlbumRegWordArray(i, j)
            Next j
        Next i
    End Sub

End Class
#End Region '/// photofunの逆行
End Namespace

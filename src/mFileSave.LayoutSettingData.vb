' Saves the layout settings to a text stream as plain lines, one value per line, with no keys,
' headers or counts. The reader therefore finds each value only by its position in the output. The
' method writes four sections in order. First come all per-layout fields of tmStyle for each of
' the ten j slots. Next come the entries of m_BKBoardStyleInfo. Then come two more tmStyle fields
' across all slots. Last comes a tail section that is written only when m_FlagExcludeFromSave(0)
' is False, so every value after a skipped part moves to a different position.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
Partial Module mFileSave
  ''' <summary>
  ''' Writes to a StreamWriter that the caller opens and owns, without flushing or closing it. The
  ''' sections must stay in the order shown, and inside each section the loop nesting must not
  ''' change. Each value's line number comes only from how many lines were written before it.
  ''' </summary>
  Private Sub WriteLayoutSettingData(ByVal sw As System.IO.StreamWriter)
    Dim pg As Integer
    Dim i As Integer
    Dim j As Integer

    ' Every .WriteLine below goes to sw. The With block only shortens the calls and does not
    ' change the order of the output.
    With sw

      ' Each pass over j writes 81 blocks, one per field. Each block has 24 lines, from i = 0 to 3
      ' (outer) and pg = 0 to 5 (inner). That is 1944 lines per j and 19440 lines for the whole
      ' loop. Within a block, the entry (i, pg) sits at offset i * 6 + pg. For example, i = 1, pg
      ' = 2 is the ninth line, offset 8.
      For j = 0 To 9
        ' The bounds 0 to 3 and 0 to 5 are written out in every loop rather than read from the
        ' array. If the dimensions of tmStyle change, every loop in this method and the matching
        ' read order must change together.
        For i = 0 To 3
          For pg = 0 To 5
            ' Layout names are written as they are. A name that contains a line break would add
            ' extra lines and move every later value.
            .WriteLine(tmLayoutName(i, pg, j))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            ' Numeric fields pass through CStr, which formats by the current culture. So the text
            ' depends on the culture settings at save time.
            .WriteLine(CStr(tmStyle(i, pg, j).tmTatenum))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmYokonum))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmHeadH))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmFootH))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmTitleH))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmCommentH))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmHPV))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmFPV))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmPPV))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmPPH))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmPCV))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmPCH))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmnRatio))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmPhotoMin))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmCommentMinW))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmCommentMaxW))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            ' Flags go to the Boolean overload of WriteLine without CStr. They come out as True or
            ' False, the same text CStr would give.
            .WriteLine(tmStyle(i, pg, j).tmFlagTitle)
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(tmStyle(i, pg, j).tmFlagComment)
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(tmStyle(i, pg, j).tmFlagHeader)
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(tmStyle(i, pg, j).tmFlagFooter)
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            ' The picture font block writes its name, size and three style values. It does not
            ' write the bold, color, alignment or underline fields that the title, comment, header
            ' and footer fonts write further down.
            .WriteLine(CStr(tmStyle(i, pg, j).tmPicFont.tmFontName))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmPicFont.tmFontSize))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmPicFont.tmStyle1))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmPicFont.tmStyle2))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmPicFont.tmStyleColor))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            ' The title, comment, header and footer fonts share one field order: name, bold, size,
            ' color, horizontal align, vertical align, underline, then the three style values. Any
            ' change to one of them should keep that order, or be matched in the reader.
            .WriteLine(CStr(tmStyle(i, pg, j).tmTitleFont.tmFontName))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(tmStyle(i, pg, j).tmTitleFont.tmFontBold)
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmTitleFont.tmFontSize))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmTitleFont.tmFontColor))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmTitleFont.tmAlignH))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmTitleFont.tmAlignV))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(tmStyle(i, pg, j).tmTitleFont.tmULine)
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmTitleFont.tmStyle1))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmTitleFont.tmStyle2))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmTitleFont.tmStyleColor))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmTitleShowSelect))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmCommentShowSelect))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            ' This and the next few string fields are written as they are. Each one must fit on a
            ' single line to keep the positions of the values after it.
            .WriteLine(CStr(tmStyle(i, pg, j).tmFileExtention))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmPictureDateFormat))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(tmStyle(i, pg, j).tmFlagDatePrefix)
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(tmStyle(i, pg, j).tmstrDatePrefix)
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(tmStyle(i, pg, j).tmstrPicNumFormatLeft)
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(tmStyle(i, pg, j).tmstrPicNumFormatRight)
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            ' The picture start number and its format are written after the date prefix and number
            ' format strings.
            .WriteLine(CStr(tmStyle(i, pg, j).tmPicStartNum))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmPicNumFormat))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmCommentFont.tmFontName))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(tmStyle(i, pg, j).tmCommentFont.tmFontBold)
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmCommentFont.tmFontSize))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmCommentFont.tmFontColor))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmCommentFont.tmAlignH))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmCommentFont.tmAlignV))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(tmStyle(i, pg, j).tmCommentFont.tmULine)
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmCommentFont.tmStyle1))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmCommentFont.tmStyle2))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmCommentFont.tmStyleColor))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmHeaderFont.tmFontName))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(tmStyle(i, pg, j).tmHeaderFont.tmFontBold)
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmHeaderFont.tmFontSize))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmHeaderFont.tmFontColor))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmHeaderFont.tmAlignH))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmHeaderFont.tmAlignV))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(tmStyle(i, pg, j).tmHeaderFont.tmULine)
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmHeaderFont.tmStyle1))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmHeaderFont.tmStyle2))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmHeaderFont.tmStyleColor))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmFooterFont.tmFontName))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(tmStyle(i, pg, j).tmFooterFont.tmFontBold)
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmFooterFont.tmFontSize))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmFooterFont.tmFontColor))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmFooterFont.tmAlignH))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmFooterFont.tmAlignV))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(tmStyle(i, pg, j).tmFooterFont.tmULine)
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmFooterFont.tmStyle1))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmFooterFont.tmStyle2))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmFooterFont.tmStyleColor))
          Next pg
        Next i

        ' Only four values are written for this font, plus the show setting that follows. Its
        ' name, size and vertical alignment are not saved.
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmMamezuFont.tmStyle1))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmMamezuFont.tmStyle2))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmMamezuFont.tmStyleColor))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmMamezuFont.tmAlignH))
          Next pg
        Next i
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmMamezuShow))
          Next pg
        Next i
      Next j
      ' The number of board style entries is not written, so the count is implied by the position
      ' where the tmKeisenStyle2 section starts. The bound comes from cDrawPicture.GetUbound on
      ' dimension 0.
      For i = 0 To cDrawPicture.GetUbound(m_BKBoardStyleInfo, 0)
        .WriteLine(m_BKBoardStyleInfo(i).tmStyleName)
        ' Here j is reused as the row index, after serving as the slot index above. The number of
        ' rows varies per entry and is not written either.
        For j = 0 To cDrawPicture.GetUbound(m_BKBoardStyleInfo(i).tmRowDesign, 0)
          .WriteLine(m_BKBoardStyleInfo(i).tmRowDesign(j))
        Next j
        ' When m_FlagExcludeFromSave(0) is True, both item list arrays are skipped for every
        ' entry. Each entry then goes straight from its row designs to the ratio index.
        If m_FlagExcludeFromSave(0) = False Then
          For j = 0 To cDrawPicture.GetUbound(m_BKBoardStyleInfo(i).tmRowItem1ListString, 0)
            .WriteLine(m_BKBoardStyleInfo(i).tmRowItem1ListString(j))
          Next j
          For j = 0 To cDrawPicture.GetUbound(m_BKBoardStyleInfo(i).tmRowItem2ListString, 0)
            .WriteLine(m_BKBoardStyleInfo(i).tmRowItem2ListString(j))
          Next j
        End If
        ' From here on, each entry writes a fixed set of 21 lines: nine board values, seven row
        ' item font values and five row content font values.
        .WriteLine(CStr(m_BKBoardStyleInfo(i).tmBKBoardStyle.tmRatioIndex))
        .WriteLine(CStr(m_BKBoardStyleInfo(i).tmBKBoardStyle.tmBackColorIndex))
        .WriteLine(CStr(m_BKBoardStyleInfo(i).tmBKBoardStyle.tmLineColorIndex))
        .WriteLine(CStr(m_BKBoardStyleInfo(i).tmBKBoardStyle.tmOuterLineWeightIndex))
        .WriteLine(CStr(m_BKBoardStyleInfo(i).tmBKBoardStyle.tmInnerLineWeightIndex))
        .WriteLine(CStr(m_BKBoardStyleInfo(i).tmBKBoardStyle.tmAddShade))
        .WriteLine(CStr(m_BKBoardStyleInfo(i).tmBKBoardStyle.tmWidthIndex))
        ' The location index is converted with CInt before CStr, so it is saved as an integer.
        .WriteLine(CStr(CInt(m_BKBoardStyleInfo(i).tmBKBoardStyle.tmLocationIndex)))
        .WriteLine(CStr(m_BKBoardStyleInfo(i).tmBKBoardStyle.tmLocationOffset))
        .WriteLine(CStr(m_BKBoardStyleInfo(i).tmRowItemFont.tmFontName))
        .WriteLine(CStr(m_BKBoardStyleInfo(i).tmRowItemFont.tmFontBold))
        .WriteLine(CStr(m_BKBoardStyleInfo(i).tmRowItemFont.tmFontSizeIndex))
        .WriteLine(CStr(m_BKBoardStyleInfo(i).tmRowItemFont.tmFontColorIndex))
        ' The alignment values are converted to integers the same way, so the numbers are written.
        .WriteLine(CStr(CInt(m_BKBoardStyleInfo(i).tmRowItemFont.tmBKItemAlignH)))
        .WriteLine(CStr(m_BKBoardStyleInfo(i).tmRowItemFont.tmItem1Adjust))
        .WriteLine(CStr(m_BKBoardStyleInfo(i).tmRowItemFont.tmItem2Adjust))
        .WriteLine(CStr(m_BKBoardStyleInfo(i).tmRowContentFont.tmFontName))
        .WriteLine(CStr(m_BKBoardStyleInfo(i).tmRowContentFont.tmFontBold))
        .WriteLine(CStr(m_BKBoardStyleInfo(i).tmRowContentFont.tmFontSizeIndex))
        .WriteLine(CStr(m_BKBoardStyleInfo(i).tmRowContentFont.tmFontColorIndex))
        .WriteLine(CStr(CInt(m_BKBoardStyleInfo(i).tmRowContentFont.tmBKContentAlignH)))
      Next i

      ' Kerning style 2 follows all board style entries as a separate section. It has 240 lines,
      ' in the same j, i, pg nesting as the first section, but with one field for all slots at
      ' once.
      For j = 0 To 9
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmKeisenStyle2))
          Next pg
        Next i
      Next j

      ' Title auto size is another 240-line section in the same order. It is written whatever the
      ' exclude flag is.
      For j = 0 To 9
        For i = 0 To 3
          For pg = 0 To 5
            .WriteLine(CStr(tmStyle(i, pg, j).tmTitleAutoSize))
          Next pg
        Next i
      Next j

      '20170213
      If m_FlagExcludeFromSave(0) = False Then
        ' This tail section is controlled by m_FlagExcludeFromSave(0). Unlike the sections above,
        ' its first part writes eight lines per (i, pg, j) entry together, giving 1920 lines.
        For j = 0 To 9
          For i = 0 To 3
            For pg = 0 To 5
              ' ToString on the Boolean FlagShow gives True or False.
              .WriteLine(tmStyle(i, pg, j).tmHeaderLogoinfo.LogoHeight.ToString)
              .WriteLine(tmStyle(i, pg, j).tmHeaderLogoinfo.FlagShow.ToString)
              ' The alignments are converted with CInt before ToString, so the number is written
              ' and not the enum member name.
              .WriteLine((CInt(tmStyle(i, pg, j).tmHeaderLogoinfo.AlignH)).ToString)
              .WriteLine((CInt(tmStyle(i, pg, j).tmHeaderLogoinfo.AlignV)).ToString)
              .WriteLine(tmStyle(i, pg, j).tmFooterLogoinfo.LogoHeight.ToString)
              .WriteLine(tmStyle(i, pg, j).tmFooterLogoinfo.FlagShow.ToString)
              .WriteLine((CInt(tmStyle(i, pg, j).tmFooterLogoinfo.AlignH)).ToString)
              .WriteLine((CInt(tmStyle(i, pg, j).tmFooterLogoinfo.AlignV)).ToString)
            Next pg
          Next i
        Next j

        ' One line per entry, 240 in all.
        For j = 0 To 9
          For i = 0 To 3
            For pg = 0 To 5
              .WriteLine(tmStyle(i, pg, j).tmPTV.ToString)
            Next pg
          Next i
        Next j

        ' Same layout as the previous loop, 240 lines.
        For j = 0 To 9
          For i = 0 To 3
            For pg = 0 To 5
              .WriteLine(tmStyle(i, pg, j).tmTCV.ToString)
            Next pg
          Next i
        Next j
        '20130124
        For j = 0 To 9
          ' Each entry writes two lines, header auto size then footer auto size, so the section
          ' holds 480 lines. These two values are interleaved rather than written as two separate
          ' 240-line blocks.
          For i = 0 To 3
            For pg = 0 To 5
              .WriteLine(CStr(tmStyle(i, pg, j).tmHeaderAutoSize))
              .WriteLine(CStr(tmStyle(i, pg, j).tmFooterAutoSize))
            Next pg
          Next i
        Next j
      End If
    End With
  End Sub

End Module
End Namespace

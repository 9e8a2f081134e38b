' Creates, removes and renumbers the caption text boxes that the album places on its pictures.
' Horizontal text boxes are kept in m_colYokoTextBox(0) under string keys (picture - 1) * 1000 +
' slot, and YokoTextBoxArray(0, picture) holds how many slots that picture uses; each routine here
' keeps a picture's slots numbered from 1 up to that count. A caption is a box whose PicInfo flag
' is True. Registration first clears existing captions through DeleteAllAlbumSATUEIBI, then adds a
' box to each picture whose caption text is not empty. Removing a caption shifts later slots down
' by one, and the all-pictures pass also closes the Z-order gap through AlbumDecrementZorder.
Imports System
Imports System.Runtime.InteropServices.ComTypes
Imports System.Drawing.Imaging
Imports Microsoft.Win32

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

    ''' <summary>
    ''' Rebuilds the caption box of every picture from the current caption settings and returns True
    ''' only if at least one picture received a non-empty caption.
    ''' </summary>
    Private Function RegAlbumYokoTextBoxClassForAllPic() As Boolean
        Dim i As Integer, flagDeleted As Boolean, j As Integer, lFindIndex As Integer
        Dim index As Integer
        Dim PicPageNum As Integer
        Dim ExtentWidth As Integer, ExtentHeight As Integer
        Dim nCount As Integer, strFind As String, iValue As Integer
        Dim yokoTextBox As cTextBox, extentSize As Size
        Dim flagStart As Boolean, flagFind As Boolean, sSize As SizeF
        Dim Index1 As Integer, Index2 As Integer, Index3 As Integer
        Dim strSATUEIBI As String, flagBold As Boolean
        Dim PointF As RectangleF, SATUEIBIBackColorIndex As Integer, SATUEIBIFontColorIndex As Integer
        Dim TotalKosu As Integer
        Dim SATUEIBIFontNameIndex As Integer, SATUEIBIFontSizeIndex As Integer
        Dim FlagExit As Boolean
        
        ' Stays False when no picture produced text, or when the function leaves early at the next
        ' guard.
        RegAlbumYokoTextBoxClassForAllPic = False
        
        ' Any runtime error in a step is passed over, and execution continues with the following
        ' statement.
        On Error Resume Next
        
        ' An album with no first picture has nothing to caption.
        If m_AlbumForm.ExPic(0) Is Nothing Then Exit Function
        
        ' Clearing first keeps each picture to a single PicInfo box across repeated calls.
        DeleteAllAlbumSATUEIBI()
        
        ' The style settings are copied once, so every box created in this pass shares the same
        ' colours, font and boldness.
        SATUEIBIBackColorIndex = m_SATUEIBIBackColorIndex
        SATUEIBIFontColorIndex = m_SATUEIBIFontColorIndex
        SATUEIBIFontSizeIndex = m_SATUEIBIFontSizeIndex
        SATUEIBIFontColorIndex = m_SATUEIBIFontColorIndex
        SATUEIBIFontNameIndex = m_SATUEIBIFontNameIndex
        flagBold = m_SATUEIBIFlagFontBold

        ' The picture count drives both the loop and the progress bar, so the bar reaches its
        ' maximum exactly when the loop ends.
        TotalKosu = GetTotalKosu(m_TotalpageNum)
        
        frmCommentInfoPicInfoFormat.ProgressBar1.Maximum = TotalKosu
        frmCommentInfoPicInfoFormat.ProgressBar1.Value = 0
        frmCommentInfoPicInfoFormat.ProgressBar1.Visible = True
        
        For PicPageNum = 1 To TotalKosu
            ' Index 0 builds each picture's own text from its data. Any other value gives every
            ' picture the same m_strFormat string.
            If m_OptPicInfoIndex = 0 Then
                strSATUEIBI = GetFormattedSATUEIBI(PicPageNum)
            Else
                strSATUEIBI = m_strFormat
            End If
            
            ' Pictures with empty text get no box but still advance the progress bar below.
            If strSATUEIBI <> String.Empty Then
                RegAlbumYokoTextBoxClassForAllPic = True
                
                ' The count before adding becomes the new box's slot minus one, so the box is
                ' appended after the existing ones.
                index = YokoTextBoxArray(0, PicPageNum)
                yokoTextBox = New cTextBox
                
                With yokoTextBox
                    ' This flag is what DeleteOneAlbumSATUEIBI and DeleteAllAlbumSATUEIBI test to
                    ' find the caption among a picture's text boxes.
                    .PicInfo = True
                    
                    ' A zero m_AlphaBlend turns blending off and leaves AlphaBlendPercent at its
                    ' default.
                    If m_AlphaBlend = 0 Then
                        .FlagAlphaBlend = False
                    Else
                        .FlagAlphaBlend = True
                        .AlphaBlendPercent = m_AlphaBlendPercent
                    End If
                    
                    .BackColorIndex = SATUEIBIBackColorIndex
                    .RectFontName = SATUEIBIFontNameIndex
                    .RectFontSize = retFontSize(SATUEIBIFontSizeIndex)
                    .RectFontColorIndex = SATUEIBIFontColorIndex
                    .PenStyle = mObjectCommon.cPenStyle.mm_PS_NULL
                    .RectAlignH = nAlignH.mm_Center
                    .RectAlignV = nAlignV.mm_vCenter
                    .AutoSize = True
                    .RectFontBold = flagBold
                    
                    .strText = strSATUEIBI
                    ' The text and font size must be set before measuring, because the measured
                    ' extent becomes the box width and height.
                    GetTextBoxSize(yokoTextBox, yokoTextBox.RectFontSize, extentSize, EnumObjectSelect.mm_YokoTextBox)
                    .pW = extentSize.Width: .pH = extentSize.Height
                    
                    ' 堨帤枛偺埨抲傪俤侾僾淬僙俿俵派傊偩偟怰偟傛偆
                    GetAlbumPictureSize(GetPicPageNum(PicPageNum), sSize, m_FlagPaperSize, True)
                    ' The picture's size is looked up first, then the aligned rectangle of that
                    ' picture is taken, and SetSATUEIBIPos places the box against it according to
                    ' the arrangement setting.
                    PointF = GetPicAlignedRect(PicPageNum, sSize.Width, sSize.Height)
                    
                    SetSATUEIBIPos(yokoTextBox, PointF, m_SATUEIBIArrangeIndex)
                    
                    ' One above the picture's highest Z-order draws the caption on top of every
                    ' other object on that picture.
                    .Zorder = GetMaxZorder(0, PicPageNum) + 1
                    
                End With    ' yokoTextBox
                
                ' Example: picture 3 with two text boxes gives index 2, the count becomes 3 and
                ' the key is "2003" ((3 - 1) * 1000 + 2 + 1).
                YokoTextBoxArray(0, PicPageNum) = YokoTextBoxArray(0, PicPageNum) + 1
                m_colYokoTextBox(0).Add(CStr((PicPageNum - 1) * 1000 + index + 1), yokoTextBox)
                
                yokoTextBox = Nothing
            End If
            
            ' DoEvents lets the form repaint the bar and handle input between pictures.
            frmCommentInfoPicInfoFormat.ProgressBar1.Value = frmCommentInfoPicInfoFormat.ProgressBar1.Value + 1
            System.Windows.Forms.Application.DoEvents()
            
        Next PicPageNum
        
        frmCommentInfoPicInfoFormat.ProgressBar1.Visible = False
        
        ' Marks the album as changed even if no caption was added, because the earlier clearing
        ' may already have removed some.
        SetAlbumDirty()
        

    End Function


    '**************************************************
    ' 働曐曬崘傪嶍彍（幚嵺偵偼怰偟偨傋乕僕偲傕曗偊傞忬懺偵偟俀夞桳岠側傾僗儗僢僩嶍彍岠壥傪偱傑偡仺偦傟偱傕樺揷）
    '**************************************************
    Public Sub DeleteOneAlbumSATUEIBI()
        Dim cTextBox1 As cTextBox
        Dim PicNum As Integer, flagFind As Boolean
        Dim K As Integer, Counter5 As Integer, Ubound As Integer
        
        On Error Resume Next
        
        ' Acts only on the selected picture and removes at most one caption, the first PicInfo box
        ' found.
        PicNum = m_SelectedPicNum
        
        ' Pictures outside 1 to the upper bound of YokoTextBoxArray's second dimension are
        ' ignored.
        If PicNum < 1 Or PicNum > GetUbound(YokoTextBoxArray, 1) Then
            Exit Sub
        End If
        
        flagFind = False
        
        ' Slots are visited in key order. A lookup that fails leaves cTextBox1 as Nothing, because
        ' it is reset at the end of each pass, so that slot is skipped.
        For K = 1 To YokoTextBoxArray(0, PicNum)
            cTextBox1 = m_colYokoTextBox(0)(CStr((PicNum - 1) * 1000 + K))
            
            ' A slot with no box is skipped.
            If cTextBox1 Is Nothing Then GoTo NextK
            
            If cTextBox1.PicInfo = True Then
                m_colYokoTextBox(0).Remove(CStr((PicNum - 1) * 1000 + K))
                flagFind = True
                Counter5 = K
                cTextBox1 = Nothing
                Exit For
            End If
            
            cTextBox1 = Nothing
NextK:
        Next K
        
        If flagFind Then
            ' Each later box is moved down one key to close the gap. Example: with four boxes and
            ' the caption at slot 2, keys 3 and 4 become 2 and 3.
            For K = Counter5 + 1 To YokoTextBoxArray(0, PicNum)
                cTextBox1 = m_colYokoTextBox(0)(CStr((PicNum - 1) * 1000 + K))
                
                m_colYokoTextBox(0).Remove(CStr((PicNum - 1) * 1000 + K))
                m_colYokoTextBox(0).Add(CStr((PicNum - 1) * 1000 + K - 1), cTextBox1)
                cTextBox1 = Nothing
            Next K
            
            ' After the move, slots 1 to count - 1 are filled, so the count drops by one to match.
            YokoTextBoxArray(0, PicNum) = YokoTextBoxArray(0, PicNum) - 1
        End If
        
        SetAlbumDirty()
        
    End Sub

    ''' <summary>
    ''' For every picture, removes the first caption box, lowers the Z-order of objects drawn above
    ''' it, and closes its slot gap.
    ''' </summary>
    Public Sub DeleteAllAlbumSATUEIBI()
        Dim Counter1 As Integer, Counter5 As Integer, K As Integer, flagFind As Boolean
        Dim cTextBox1 As cTextBox, Ubound As Integer, zOrder As Integer
        
        On Error Resume Next
        
        ' Ubound is captured before any removal, so the shifting loop below still reaches the last
        ' old slot after the count is decremented.
        For Counter1 = 1 To GetTotalKosu(m_TotalpageNum)
            Ubound = YokoTextBoxArray(0, Counter1)
            
            flagFind = False
            
            For K = 1 To Ubound
                cTextBox1 = m_colYokoTextBox(0)(CStr((Counter1 - 1) * 1000 + K))

                If cTextBox1 Is Nothing Then GoTo NextK
                
                If cTextBox1.PicInfo = True Then
                    m_colYokoTextBox(0).Remove(CStr((Counter1 - 1) * 1000 + K))
                    flagFind = True
                    Counter5 = K
                    ' The removed caption's Z-order is kept for the decrement step.
                    zOrder = cTextBox1.Zorder
                    cTextBox1 = Nothing
                    Exit For
                End If
                
                cTextBox1 = Nothing
NextK:
            Next K
            
            ' The Z-order pass runs after Remove but before the keys are shifted. The removed slot
            ' yields no object and is skipped, while the remaining text boxes are still found
            ' under their old keys up to the old count.
            If flagFind Then
                ' 働曐曬崘傪嶍彍偟偨墌偺愭擗偟揑抣傪偡偭偲弴偵枷傜偧傞
                AlbumDecrementZorder(0, zOrder, Counter1)
    
                ' Example: with three boxes and the caption at slot 1, keys 2 and 3 move to 1 and
                ' 2, and the count becomes 2.
                For K = Counter5 + 1 To Ubound
                    cTextBox1 = m_colYokoTextBox(0)(CStr((Counter1 - 1) * 1000 + K))
                    
                    m_colYokoTextBox(0).Remove(CStr((Counter1 - 1) * 1000 + K))
                    m_colYokoTextBox(0).Add(CStr((Counter1 - 1) * 1000 + K - 1), cTextBox1)
                    cTextBox1 = Nothing
                Next K
                
                YokoTextBoxArray(0, Counter1) = YokoTextBoxArray(0, Counter1) - 1
            End If
        Next Counter1
        
        SetAlbumDirty()
        
    End Sub
    
    ''' <summary>
    ''' Lowers by one the Z-order of every object on picture PicNum in layer Index whose Z-order is
    ''' above OrderNum. This closes the gap left by a removed object; objects at or below OrderNum
    ''' keep their values.
    ''' </summary>
    Public Sub AlbumDecrementZorder(ByVal Index As Integer, ByVal OrderNum As Integer, ByVal PicNum As Integer)
        Dim i As Integer
        ' Declared as Object so the same Zorder access works for every kind of drawing object; the
        ' member is resolved at run time.
        Dim cObject As Object
        Dim ubound As Integer
        
        On Error Resume Next
        
        ' Each object kind has its own count array and collection, both indexed by layer and
        ' picture, with the same (PicNum - 1) * 1000 + i key scheme used in each loop.
        ubound = RectArray(Index, PicNum)
        
        For i = 1 To ubound
            cObject = m_colRect(Index).Item(CStr((PicNum - 1) * 1000 + i))
            If cObject Is Nothing Then GoTo NextI
                
            ' Example: a caption removed at Z-order 5 turns objects at 6 and 7 into 5 and 6, while
            ' one at 3 stays at 3.
            If cObject.Zorder > OrderNum Then
                With cObject
                    .Zorder = .Zorder - 1
                End With
            End If
            cObject = Nothing
NextI:
        Next i
        
        ubound = BracketsArray(Index, PicNum)
        
        For i = 1 To ubound
            cObject = m_colBrackets(Index).Item(CStr((PicNum - 1) * 1000 + i))
            If cObject Is Nothing Then GoTo NextI1
                
            If cObject.Zorder > OrderNum Then
                With cObject
                    .Zorder = .Zorder - 1
                End With
            End If
            cObject = Nothing
NextI1:
        Next i
        
        ' The same decrement pattern repeats for each remaining object kind, each bounded by its
        ' own count.
        ubound = CurlyBraceArray(Index, PicNum)
        
        For i = 1 To ubound
            cObject = m_colCurlyBrace(Index).Item(CStr((PicNum - 1) * 1000 + i))
            If cObject Is Nothing Then GoTo NextI2
                
            If cObject.Zorder > OrderNum Then
                With cObject
                    .Zorder = .Zorder - 1
                End With
            End If
            cObject = Nothing
NextI2:
        Next i
        
        ubound = LeftBracketArray(Index, PicNum)
        
        For i = 1 To ubound
            cObject = m_colLeftBracket(Index).Item(CStr((PicNum - 1) * 1000 + i))
            If cObject Is Nothing Then GoTo NextI2X
                
            If cObject.Zorder > OrderNum Then
                With cObject
                    .Zorder = .Zorder - 1
                End With
            End If
            cObject = Nothing
NextI2X:
        Next i
        
        ubound = LineArray(Index, PicNum)
        
        For i = 1 To ubound
            cObject = m_colLine(Index).Item(CStr((PicNum - 1) * 1000 + i))
            If cObject Is Nothing Then GoTo NextI3
                
            If cObject.Zorder > OrderNum Then
                With cObject
                    .Zorder = .Zorder - 1
                End With
            End If
            cObject = Nothing
NextI3:
        Next i
        
        ubound = ArrowArray(Index, PicNum)

        For i = 1 To ubound
            cObject = m_colArrow(Index).Item(CStr((PicNum - 1) * 1000 + i))
            If cObject Is Nothing Then GoTo NextI4
                
            If cObject.Zorder > OrderNum Then
                With cObject
                    .Zorder = .Zorder - 1
                End With
            End If
            cObject = Nothing
NextI4:
        Next i
        
        ubound = EllipseArray(Index, PicNum)
        
        For i = 1 To ubound
            cObject = m_colEllipse(Index).Item(CStr((PicNum - 1) * 1000 + i))
            If cObject Is Nothing Then GoTo NextI5
                
            If cObject.Zorder > OrderNum Then
                With cObject
                    .Zorder = .Zorder - 1
                End With
            End If
            cObject = Nothing
NextI5:
        Next i
    
        ubound = TateTextBoxArray(Index, PicNum)
        
        For i = 1 To ubound
            cObject = m_colTateTextBox(Index).Item(CStr((PicNum - 1) * 1000 + i))
            If cObject Is Nothing Then GoTo NextI6
                
            If cObject.Zorder > OrderNum Then
                With cObject
                    .Zorder = .Zorder - 1
                End With
            End If
            cObject = Nothing
NextI6:
        Next i
        
        ' Horizontal text boxes are included here, so the captions' neighbouring text boxes are
        ' renumbered along with every other kind of object.
        ubound = YokoTextBoxArray(Index, PicNum)
        
        For i = 1 To ubound
            cObject = m_colYokoTextBox(Index).Item(CStr((PicNum - 1) * 1000 + i))
            If cObject Is Nothing Then GoTo NextI7
                
            If cObject.Zorder > OrderNum Then
                With cObject
                    .Zorder = .Zorder - 1
                End With
            End If
            cObject = Nothing
NextI7:
        Next i

        ubound = LineBalloonArray(Index, PicNum)
        
        For i = 1 To ubound
            cObject = m_colLineBalloon(Index).Item(CStr((PicNum - 1) * 1000 + i))
            If cObject Is Nothing Then GoTo NextI8
                
            If cObject.Zorder > OrderNum Then
                With cObject
                    .Zorder = .Zorder - 1
                End With
            End If
            cObject = Nothing
NextI8:
        Next i
        
        ubound = ClipPicArray(Index, PicNum)

        For i = 1 To ubound
            cObject = m_colClipPic(Index).Item(CStr((PicNum - 1) * 1000 + i))
            If cObject Is Nothing Then GoTo NextI8X
                
            If cObject.Zorder > OrderNum Then
                With cObject
                    .Zorder = .Zorder - 1
                End With
            End If
            cObject = Nothing
NextI8X:
        Next i

        ubound = PolygonArray(Index, PicNum)
        
        For i = 1 To ubound
            cObject = m_colPolygon(Index).Item(CStr((PicNum - 1) * 1000 + i))
            If cObject Is Nothing Then GoTo NextI8x1
                
            If cObject.Zorder > OrderNum Then
                With cObject
                    .Zorder = .Zorder - 1
                End With
            End If
            cObject = Nothing
NextI8x1:
        Next i
        
        ubound = PoleArray(Index, PicNum)
        
        For i = 1 To ubound
            cObject = m_colPole(Index).Item(CStr((PicNum - 1) * 1000 + i))
            If cObject Is Nothing Then GoTo NextI8x2
                
            If cObject.Zorder > OrderNum Then
                With cObject
                    .Zorder = .Zorder - 1
                End With
            End If
            cObject = Nothing
NextI8x2:
        Next i
        
        ' This is the last kind; afterwards the picture's Z-orders have no gap at the removed
        ' value, as long as no object shared the removed Z-order.
        ubound = LeadArray(Index, PicNum)
        
        For i = 1 To ubound
            cObject = m_colLead(Index).Item(CStr((PicNum - 1) * 1000 + i))
            If cObject Is Nothing Then GoTo NextI9
                
            If cObject.Zorder > OrderNum Then
                With cObject
                    .Zorder = .Zorder - 1
                End With
            End If
            cObject = Nothing
NextI9:
        Next i
    End Sub
    
End Module
End Namespace

' Works out the screen rectangle that encloses a picture together with its title and comment for
' one item on an album page. It also chooses a pen weight and three border thicknesses for drawing
' the selection around it. The picture, title and comment boxes come from m_AlbumForm's ExPic,
' ExTitle and ExComment arrays. The page's layout style, title and comment flags and picture
' styles come from cPageAttribute. The form's PageScale decides the line thicknesses.
Namespace FreePhotomasterPro.NET
    Partial Module cAlbum2
        ''' <summary>
        ''' Every path assigns the four ByRef outputs. The rectangle comes out as 0,0,0,0 when the
        ''' layout style is not 1 to 4 or when any of the three boxes for Index is missing.
        ''' </summary>
        Public Function GetWholeSelectedRect(ByVal tmpPageNum As Integer, ByVal Index As Integer, ByRef BT1 As Integer, ByRef BT2 As Integer, ByRef BT3 As Integer, ByRef emPenWeight As Integer) As cAPIFunctions.RECTEx
            ' These Single locals start at 0, so a branch that is skipped leaves the corners at
            ' zero.
            Dim X, X2, Y, Y2, PicTop, MinLeft, TitleHRate, CommentHRate, PicWRate, TitleWRate As Single

            With m_AlbumForm
                ' The layout style decides which way the enclosing box grows past the picture:
                ' sideways in style 1, sideways and up in style 2, up and down in style 3, and
                ' down only in style 4.
                Select Case cPageAttribute.GetLayoutStyle(tmpPageNum)
                    Case 1   'ｕ指定または未指定で結合なしの場合 
                        Dim BlnFirstContExistenced As Boolean

                        ' The plain And evaluates all three tests. All three boxes must exist even
                        ' when the page's flags switch the title or comment off.
                        BlnFirstContExistenced = .ExTitle(Index) IsNot Nothing And .ExPic(Index) IsNot Nothing And .ExComment(Index) IsNot Nothing

                        If BlnFirstContExistenced Then
                            ' A MinLeft of zero means no text box sticks out to the left of the
                            ' picture, and X then falls back to the picture's Left.
                            MinLeft = 0
                            '文字位置の最大最小を求め（必要な場合）、しっぽのＸ位置を求める
                            If cPageAttribute.GetFlagTitle(tmpPageNum) Then
                                If .ExTitle(Index).Left > .ExPic(Index).Left Then
                                    TitleWRate = CType(.ExTitle(Index).Left + .ExTitle(Index).Width - .ExPic(Index).Left, Single)
                                Else
                                    TitleWRate = CType(.ExPic(Index).Left + .ExPic(Index).Width - .ExTitle(Index).Left, Single)
                                    MinLeft = CType(.ExTitle(Index).Left, Single)
                                End If
                            Else
                                TitleWRate = CType(.ExPic(Index).Width, Single)
                            End If
                            If cPageAttribute.GetFlagComment(tmpPageNum) Then
                                If .ExComment(Index).Left > .ExPic(Index).Left Then
                                    PicWRate = CType(.ExComment(Index).Left + .ExComment(Index).Width - .ExPic(Index).Left, Single)
                                    ' Example: picture Left 100, Width 200; comment Left 120,
                                    ' Width 250. That gives 370 − 100 = 270. If the title had set
                                    ' MinLeft to 80, the width grows by 100 − 80 to 290, so X2 =
                                    ' 80 + 290 = 370.
                                    If MinLeft <> 0 Then PicWRate = PicWRate + CType(.ExPic(Index).Left, Single) - MinLeft
                                Else
                                    PicWRate = CType(.ExPic(Index).Left + .ExPic(Index).Width - .ExComment(Index).Left, Single)
                                    ' This overwrites any MinLeft the title set, so a comment
                                    ' starting left of the picture wins as the left edge.
                                    MinLeft = CType(.ExComment(Index).Left, Single)
                                End If
                            Else
                                PicWRate = TitleWRate
                            End If

                            '縁も含んだ要素のすべてを含む領域の設定
                            With .ExPic(Index)
                                ' In this style Y and Y2 are the picture's own top and bottom, and
                                ' only the horizontal extent is widened.
                                If MinLeft <> 0 Then X = MinLeft Else X = CType(.Left, Single)
                                Y = CType(.Top, Single)
                                X2 = X + PicWRate
                                Y2 = CType(Y + .Height, Single)
                            End With
                        End If
                    Case 2   'ｖ指定または未指定で結合なしの場合 
                        Dim BlnFirstContExistenced As Boolean

                        BlnFirstContExistenced = .ExTitle(Index) IsNot Nothing And .ExPic(Index) IsNot Nothing And .ExComment(Index) IsNot Nothing
                        If BlnFirstContExistenced Then
                            MinLeft = 0
                            '文字位置の最大最小を求め（必要な場合）、しっぽのＹ位置を求める
                            If cPageAttribute.GetFlagTitle(tmpPageNum) Then
                                ' The title is measured as sitting above the picture. Its offset
                                ' is the gap between the two tops, for example 120 − 90 = 30.
                                TitleHRate = CType(.ExPic(Index).Top - .ExTitle(Index).Top, Single)
                            Else
                                TitleHRate = 0
                            End If
                            If cPageAttribute.GetFlagComment(tmpPageNum) Then
                                If .ExComment(Index).Left > .ExPic(Index).Left Then
                                    PicWRate = CType(.ExComment(Index).Left + .ExComment(Index).Width - .ExPic(Index).Left, Single)
                                Else
                                    PicWRate = CType(.ExPic(Index).Left + .ExPic(Index).Width - .ExComment(Index).Left, Single)
                                    MinLeft = CType(.ExComment(Index).Left, Single)
                                End If
                            Else
                                PicWRate = CType(.ExPic(Index).Width, Single)
                            End If

                            '縁も含んだ要素のすべてを含む領域の設定
                            With .ExPic(Index)
                                PicTop = CType(.Top, Single)
                                If MinLeft <> 0 Then X = MinLeft Else X = CType(.Left, Single)
                                ' The box starts at the title's top (picture top minus
                                ' TitleHRate). Its bottom stays at the picture's bottom.
                                Y = PicTop - TitleHRate
                                X2 = X + PicWRate
                                Y2 = CType(PicTop + .Height, Single)
                            End With
                        End If
                    Case 3   'ｖＵ指定または未指定で結合なしの場合
                        Dim BlnFirstContExistenced As Boolean

                        BlnFirstContExistenced = .ExTitle(Index) IsNot Nothing And .ExPic(Index) IsNot Nothing And .ExComment(Index) IsNot Nothing
                        If BlnFirstContExistenced Then
                            '文字位置の最大最小を求め（必要な場合）、しっぽのＸＹ位置を求める
                            If cPageAttribute.GetFlagTitle(tmpPageNum) Then
                                ' The title is treated as sitting above the picture, as in style
                                ' 2.
                                TitleHRate = CType(.ExPic(Index).Top - .ExTitle(Index).Top, Single)
                            Else
                                TitleHRate = 0
                            End If
                            If cPageAttribute.GetFlagComment(tmpPageNum) Then
                                ' The comment is treated as sitting below the picture. This
                                ' measures how far its bottom reaches past the picture's bottom.
                                CommentHRate = CType(.ExComment(Index).Top + .ExComment(Index).Height - (.ExPic(Index).Top + .ExPic(Index).Height), Single)
                            Else
                                CommentHRate = 0
                            End If

                            '縁も含んだ要素のすべてを含む領域の設定
                            With .ExPic(Index)
                                PicTop = CType(.Top, Single)
                                X = CType(.Left, Single)
                                Y = PicTop - TitleHRate
                                ' Horizontally this style uses only the picture's own edges. Title
                                ' and comment widths are ignored.
                                X2 = CType(.Left + .Width, Single)
                                Y2 = CType(PicTop + .Height + CommentHRate, Single)
                            End With
                        End If
                    Case 4   'ｖＵ指定かつ結合の場合 
                        Dim BlnFirstContExistenced As Boolean

                        BlnFirstContExistenced = .ExTitle(Index) IsNot Nothing And .ExPic(Index) IsNot Nothing And .ExComment(Index) IsNot Nothing
                        If BlnFirstContExistenced Then
                            '文字位置の最大最小を求め（必要な場合）、しっぽのＸＹ位置を求める
                            If cPageAttribute.GetFlagTitle(tmpPageNum) Then
                                ' Here the title is stacked below the picture. TitleHRate is the
                                ' distance from the picture's bottom to the title's bottom.
                                TitleHRate = CType(.ExTitle(Index).Top + .ExTitle(Index).Height - (.ExPic(Index).Top + .ExPic(Index).Height), Single)
                            Else
                                TitleHRate = 0
                            End If
                            If cPageAttribute.GetFlagComment(tmpPageNum) Then
                                If cPageAttribute.GetFlagTitle(tmpPageNum) Then
                                    ' With a title present, the comment is stacked below the
                                    ' title, so its extra height is measured from the title's
                                    ' bottom.
                                    CommentHRate = CType(.ExComment(Index).Top + .ExComment(Index).Height - (.ExTitle(Index).Top + .ExTitle(Index).Height), Single)
                                Else
                                    CommentHRate = CType(.ExComment(Index).Top + .ExComment(Index).Height - (.ExPic(Index).Top + .ExPic(Index).Height), Single)
                                End If
                            Else
                                CommentHRate = 0
                            End If

                            '縁も含んだ要素のすべてを含む領域の設定
                            With .ExPic(Index)
                                X = CType(.Left, Single)
                                Y = CType(.Top, Single)
                                X2 = CType(.Left + .Width, Single)
                                ' Example: picture Top 50, Height 100; title bottom 180; comment
                                ' bottom 220. TitleHRate = 30 and CommentHRate = 40, so Y2 = 50 +
                                ' 100 + 70 = 220.
                                Y2 = CType(Y + .Height + CommentHRate + TitleHRate, Single)
                            End With
                        End If
                End Select

                ' Line weights depend only on the picture styles and the page scale, not on the
                ' layout branch above. The three border values are always set equal to each other.
                If cPageAttribute.GetPicStyle1(tmpPageNum) = 1 Then
                    If cPageAttribute.GetPicStyle2(tmpPageNum) = 1 Then
                        Select Case .PageScale
                            ' The cases are tested in order. A scale of exactly 0.5 falls to the
                            ' next case, and a scale of 0.3 or below reaches Case Else, which
                            ' gives the same values as the "> 0.3" case.
                            Case Is > 0.5
                                emPenWeight = 4
                                BT1 = 3 : BT2 = 3 : BT3 = 3
                            Case Is > 0.3
                                emPenWeight = 3
                                BT1 = 2 : BT2 = 2 : BT3 = 2
                            Case Else
                                emPenWeight = 3
                                BT1 = 2 : BT2 = 2 : BT3 = 2
                        End Select
                    Else
                        Select Case .PageScale
                            Case Is > 0.5
                                emPenWeight = 3
                                BT1 = 3 : BT2 = 3 : BT3 = 3
                            Case Is > 0.3
                                emPenWeight = 2
                                BT1 = 2 : BT2 = 2 : BT3 = 2
                            Case Else
                                emPenWeight = 2
                                BT1 = 2 : BT2 = 2 : BT3 = 2
                        End Select
                    End If
                Else
                    Select Case .PageScale
                        Case Is > 0.5
                            emPenWeight = 3
                            BT1 = 3 : BT2 = 3 : BT3 = 3
                        Case Is > 0.3
                            emPenWeight = 2
                            BT1 = 2 : BT2 = 2 : BT3 = 2
                        Case Else
                            emPenWeight = 2
                            BT1 = 2 : BT2 = 2 : BT3 = 2
                    End Select
                End If

                ' The function's own return variable is passed so SetRect fills it. Converting
                ' Single to Integer with CType rounds to the nearest whole number (ties to even)
                ' rather than truncating.
                cAPIFunctions.SetRect(GetWholeSelectedRect, CType(X, Integer), CType(Y, Integer), CType(X2, Integer), CType(Y2, Integer))
            End With
        End Function

    End Module
End Namespace

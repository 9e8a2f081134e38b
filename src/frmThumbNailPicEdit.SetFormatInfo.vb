' Copies one format property, chosen by the Japanese label in strFormatName, from a FormatInfo
' onto every drawing object in the current selection. The loop walks the selection columns and
' fetches each object late-bound through GetSelectedObjectClass. Each kind of object accepts only
' the properties that suit it. Arrows and lines tied to a measurement also update the shared
' cMeasure in colMeasure(0), at most once per measure number per call. Added lines store the value
' in form-level fields, and the whole added-line list is redrawn after the loop.
' ReserveReDoUnDoCommentInfoAutoShape runs once at the end, after all objects have changed.
Option Strict Off
Option Explicit On

Imports System.Resources
Imports System.Windows.Forms.ListView
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
#Region "Declaration"
	Inherits System.Windows.Forms.Form
#End Region

    '==================================================
    '機能　： 書式コピー、ペースト　その他機能の設定情報を反映
    '返り値：なし
    '引数　：Index
    '　　　　　0: SourceObjectClassを操作する、１：SelectedObjectClassを操作する
    '　　　　strFormatName=フォーマット名
    '==================================================
    Private Sub SetFormatInfo(ByVal Index As Integer, ByVal strFormatName As String, ByVal tmpFormatInfo As mCommentInfo.FormatInfo)

        ' One flag per measure number, indexed by MeasureObjNum. It stops a measurement from being
        ' rewritten again when several of its member arrows or lines are selected. Despite the
        ' name, every property branch uses it, not only line weight.
        Dim IsModifiedMeasureLineWeight() As Boolean
        ' Late-bound object; Option Strict Off lets the property names below resolve at run time
        ' for whichever drawing class is returned.
        Dim tmpObj As Object
        Dim tmpEnumObjectSelect As mObjectCommon.EnumObjectSelect
        Dim tmpAddLine As Boolean = False
        Dim tmpMeasure As cMeasure
        Dim j2, j As Integer

        ' Sized so indices 0 to MeasureNum(0) are valid, e.g. MeasureNum(0) = 3 gives four flags,
        ' 0 to 3. When MeasureNum(0) is negative no array is allocated here.
        If MeasureNum(0) >= 0 Then
            ReDim IsModifiedMeasureLineWeight(MeasureNum(0))
        End If
        ' Starts every measure as not yet modified for this call.
        For j2 = 0 To cDrawPicture.GetUbound(IsModifiedMeasureLineWeight, 0)
            IsModifiedMeasureLineWeight(j2) = False
        Next

        ' Each column j is one selected item. Row 0 of SelectedObjectClass holds that item's
        ' object kind, which chooses the branch below.
        For j = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)

            '１項目
            tmpEnumObjectSelect = SelectedObjectClass(0, j)
            ' Set before the Nothing and background checks below, so an added line in the
            ' selection triggers the final redraw even if its own object is skipped.
            If tmpEnumObjectSelect = EnumObjectSelect.mm_AddLine Then tmpAddLine = True

            ' Index decides which collection the object comes from; the kind read above is always
            ' taken from SelectedObjectClass.
            tmpObj = GetSelectedObjectClass(Index, j)

            ' Missing objects are skipped without touching any state.
            If tmpObj Is Nothing Then Continue For

            ' Background-board objects never take a pasted format.
            If tmpObj.FlagBKBoard Then
                tmpObj = Nothing
                Continue For
            End If

            ' The label must match one of these literal strings exactly; any other name leaves
            ' every object unchanged, but the added-line redraw and undo reservation still run.
            Select Case strFormatName
                ' Horizontal alignment reaches horizontal text boxes, line balloons and vertical
                ' text boxes always, and rectangle, ellipse and bracket shapes only while their
                ' text box is shown. SetDrawStyle receives the same value before the object does,
                ' once per matching object.
                Case "水平方向揃え" 'RectAlignH
                    If tmpEnumObjectSelect = EnumObjectSelect.mm_YokoTextBox _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_LineBalloon Then
                        SetDrawStyle(tmpFormatInfo.RectAlignH, EnumDrawStyle.MM_AlignH)
                        tmpObj.RectAlignH = tmpFormatInfo.RectAlignH
                    ElseIf tmpEnumObjectSelect = EnumObjectSelect.mm_Rect _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_Ellipse _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_Brackets _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_CurlyBrace _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_LeftBracket Then
                        If tmpObj.FlagTextBoxShow Then
                            SetDrawStyle(tmpFormatInfo.RectAlignH, EnumDrawStyle.MM_AlignH)
                            tmpObj.RectAlignH = tmpFormatInfo.RectAlignH
                        End If
                    ElseIf tmpEnumObjectSelect = EnumObjectSelect.mm_TateTextBox Then
                        SetDrawStyle(tmpFormatInfo.RectAlignH, EnumDrawStyle.MM_AlignH)
                        tmpObj.RectAlignH = tmpFormatInfo.RectAlignH
                    End If
                ' Vertical alignment follows the same kind rules as horizontal alignment.
                Case "垂直方向揃え" 'RectAlignV
                    If tmpEnumObjectSelect = EnumObjectSelect.mm_YokoTextBox _
                       Or tmpEnumObjectSelect = EnumObjectSelect.mm_LineBalloon Then
                        SetDrawStyle(tmpFormatInfo.RectAlignV, EnumDrawStyle.MM_AlignV)
                        tmpObj.RectAlignV = tmpFormatInfo.RectAlignV
                    ElseIf tmpEnumObjectSelect = EnumObjectSelect.mm_Rect _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_Ellipse _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_Brackets _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_CurlyBrace _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_LeftBracket Then
                        If tmpObj.FlagTextBoxShow Then
                            SetDrawStyle(tmpFormatInfo.RectAlignV, EnumDrawStyle.MM_AlignV)
                            tmpObj.RectAlignV = tmpFormatInfo.RectAlignV
                        End If
                    ElseIf tmpEnumObjectSelect = EnumObjectSelect.mm_TateTextBox Then
                        SetDrawStyle(tmpFormatInfo.RectAlignV, EnumDrawStyle.MM_AlignV)
                        tmpObj.RectAlignV = tmpFormatInfo.RectAlignV
                    End If

                ' Underline adds leaders but leaves out vertical text boxes. SetDrawStyle gets the
                ' value converted with CInt, while the object gets the raw value.
                Case "下線"
                    If tmpEnumObjectSelect = EnumObjectSelect.mm_YokoTextBox _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_LineBalloon _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_Lead Then
                        SetDrawStyle(CInt(tmpFormatInfo.RectULine), EnumDrawStyle.MM_ULine)
                        tmpObj.RectULine = tmpFormatInfo.RectULine
                    ElseIf tmpEnumObjectSelect = EnumObjectSelect.mm_Rect _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_Ellipse _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_Brackets _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_CurlyBrace _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_LeftBracket Then
                        If tmpObj.FlagTextBoxShow Then
                            SetDrawStyle(CInt(tmpFormatInfo.RectULine), EnumDrawStyle.MM_ULine)
                            tmpObj.RectULine = tmpFormatInfo.RectULine
                        End If
                    End If

                Case "文字太さ"
                    ' Bold is applied only in the mm_ExPic mode; in any other m_PHFTCSelect mode
                    ' this label changes nothing.
                    If m_PHFTCSelect = EnumPHFTC.mm_ExPic Then '//追加２００３／０３／１５
                        If tmpEnumObjectSelect = EnumObjectSelect.mm_YokoTextBox _
                            Or tmpEnumObjectSelect = EnumObjectSelect.mm_TateTextBox _
                            Or tmpEnumObjectSelect = EnumObjectSelect.mm_LineBalloon _
                            Or tmpEnumObjectSelect = EnumObjectSelect.mm_Lead Then
                            SetDrawStyle(CInt(tmpFormatInfo.RectFontBold), EnumDrawStyle.MM_FontBold)

                            tmpObj.RectFontBold = tmpFormatInfo.RectFontBold

                        ElseIf tmpEnumObjectSelect = EnumObjectSelect.mm_Rect _
                            Or tmpEnumObjectSelect = EnumObjectSelect.mm_Ellipse _
                            Or tmpEnumObjectSelect = EnumObjectSelect.mm_Brackets _
                            Or tmpEnumObjectSelect = EnumObjectSelect.mm_CurlyBrace _
                            Or tmpEnumObjectSelect = EnumObjectSelect.mm_LeftBracket Then
                            If tmpObj.FlagTextBoxShow Then
                                SetDrawStyle(CInt(tmpFormatInfo.RectFontBold), EnumDrawStyle.MM_FontBold)

                                tmpObj.RectFontBold = tmpFormatInfo.RectFontBold

                            End If
                        ElseIf tmpEnumObjectSelect = EnumObjectSelect.mm_Arrow Then
                            ' Arrows take bold only when they belong to a measurement, and without
                            ' a SetDrawStyle call; unmeasured arrows keep their weight.
                            If tmpObj.FlagMeasured Then
                                ' The measurement is looked up by its number converted to a string
                                ' key.
                                tmpMeasure = colMeasure(0)(tmpObj.MeasureObjNum.ToString())
                                If Not tmpMeasure Is Nothing Then
                                    If Not IsModifiedMeasureLineWeight(tmpObj.MeasureObjNum) Then
                                        ' The measurement itself changes only when all its members
                                        ' are grouped. The flag is set either way, so the grouping
                                        ' check runs once per measure. Example: two arrows of
                                        ' measure 2 selected; the first sets flag 2, and the
                                        ' second skips this block but still gets its own bold on
                                        ' the next line.
                                        If IsAllMeasureMemberGrouped(0, tmpMeasure) Then tmpMeasure.RectFontBold = tmpFormatInfo.RectFontBold
                                        IsModifiedMeasureLineWeight(tmpObj.MeasureObjNum) = True
                                    End If
                                    tmpMeasure = Nothing
                                End If
                                tmpObj.RectFontBold = tmpFormatInfo.RectFontBold
                            End If
                        End If
                    End If

                '===============================================================================
                Case "塗りつぶしの色"
                    ' Fill colour goes to every kind except arrow, line, polygon and clip picture
                    ' here. Polygons get it in the next branch, and arrows only when measured, so
                    ' plain lines and clip pictures keep their fill.
                    If Not tmpEnumObjectSelect = EnumObjectSelect.mm_Arrow _
                    And Not tmpEnumObjectSelect = EnumObjectSelect.mm_Line _
                    And Not tmpEnumObjectSelect = EnumObjectSelect.mm_Polygon _
                    And Not tmpEnumObjectSelect = EnumObjectSelect.mm_ClipPic Then
                        tmpObj.BackColorIndex = tmpFormatInfo.BackColorIndex
                    ElseIf tmpEnumObjectSelect = EnumObjectSelect.mm_Polygon Then
                        tmpObj.BackColorIndex = tmpFormatInfo.BackColorIndex
                    ElseIf tmpEnumObjectSelect = EnumObjectSelect.mm_Arrow Then
                        ' Same once-per-measure rule as for bold, applied to the measurement's
                        ' fill colour.
                        If tmpObj.FlagMeasured Then
                            tmpMeasure = colMeasure(0)(tmpObj.MeasureObjNum.ToString())
                            If Not tmpMeasure Is Nothing Then
                                If Not IsModifiedMeasureLineWeight(tmpObj.MeasureObjNum) Then
                                    If IsAllMeasureMemberGrouped(0, tmpMeasure) Then tmpMeasure.BackColorIndex = tmpFormatInfo.BackColorIndex
                                    IsModifiedMeasureLineWeight(tmpObj.MeasureObjNum) = True
                                End If
                                tmpMeasure = Nothing
                            End If
                            tmpObj.BackColorIndex = tmpFormatInfo.BackColorIndex
                        End If
                    End If

                Case "線の色"

                    ' An added line keeps its colour in the form-level m_AddLineColorIndex rather
                    ' than on the object; the redraw after the loop applies it.
                    If tmpEnumObjectSelect = EnumObjectSelect.mm_AddLine Then
                        '追加線の場合は特別な場合
                        m_AddLineColorIndex = tmpFormatInfo.LineColorIndex
                    ElseIf tmpEnumObjectSelect = EnumObjectSelect.mm_Arrow _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_Line Then
                        ' A measured arrow or line recolours its measurement once, and only when
                        ' all members are grouped.
                        If tmpObj.FlagMeasured Then
                            tmpMeasure = colMeasure(0)(tmpObj.MeasureObjNum.ToString())
                            If Not tmpMeasure Is Nothing Then
                                If Not IsModifiedMeasureLineWeight(tmpObj.MeasureObjNum) Then
                                    If IsAllMeasureMemberGrouped(0, tmpMeasure) Then
                                        ' A measurement with the null pen style gets OldPenStyle
                                        ' back, so the new colour becomes visible instead of
                                        ' staying invisible.
                                        If tmpMeasure.PenStyle = cPenStyle.mm_PS_NULL Then tmpMeasure.PenStyle = OldPenStyle
                                        tmpMeasure.LineColorIndex = tmpFormatInfo.LineColorIndex
                                    End If
                                    IsModifiedMeasureLineWeight(tmpObj.MeasureObjNum) = True
                                End If
                                tmpMeasure = Nothing
                            End If
                        End If
                        ' The selected arrow or line itself always gets the colour, measured or
                        ' not, with the same null-style restore.
                        If tmpObj.PenStyle = cPenStyle.mm_PS_NULL Then tmpObj.PenStyle = OldPenStyle
                        tmpObj.LineColorIndex = tmpFormatInfo.LineColorIndex
                    Else

                        ' Every other kind follows the same restore-then-colour order.
                        If tmpObj.PenStyle = cPenStyle.mm_PS_NULL Then tmpObj.PenStyle = OldPenStyle
                        tmpObj.LineColorIndex = tmpFormatInfo.LineColorIndex

                    End If

                Case "フォントの色"
                    ' Font colour goes directly to text boxes, line balloons and leaders, and to
                    ' shapes only while their text box is shown.
                    If tmpEnumObjectSelect = EnumObjectSelect.mm_YokoTextBox _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_TateTextBox _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_LineBalloon _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_Lead Then
                        tmpObj.RectFontColorIndex = tmpFormatInfo.RectFontColorIndex

                    ElseIf tmpEnumObjectSelect = EnumObjectSelect.mm_Rect _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_Ellipse _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_Brackets _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_CurlyBrace _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_LeftBracket Then
                        If tmpObj.FlagTextBoxShow Then tmpObj.RectFontColorIndex = tmpFormatInfo.RectFontColorIndex
                    Else
                        ' Among the remaining kinds only measured arrows take font colour;
                        ' everything else is left alone.
                        If tmpEnumObjectSelect = EnumObjectSelect.mm_Arrow Then
                            If tmpObj.FlagMeasured Then
                                tmpMeasure = colMeasure(0)(tmpObj.MeasureObjNum.ToString())
                                If Not tmpMeasure Is Nothing Then
                                    If Not IsModifiedMeasureLineWeight(tmpObj.MeasureObjNum) Then
                                        If IsAllMeasureMemberGrouped(0, tmpMeasure) Then tmpMeasure.RectFontColorIndex = tmpFormatInfo.RectFontColorIndex
                                        IsModifiedMeasureLineWeight(tmpObj.MeasureObjNum) = True
                                    End If
                                    tmpMeasure = Nothing
                                End If
                                tmpObj.RectFontColorIndex = tmpFormatInfo.RectFontColorIndex
                            End If
                        End If
                    End If

                Case "線の太さ"

                    ' The added-line weight is stored in the form-level m_AddLineWeightIndex and
                    ' applied by the redraw after the loop.
                    If tmpEnumObjectSelect = EnumObjectSelect.mm_AddLine Then
                        '追加線の場合特殊
                        m_AddLineWeightIndex = tmpFormatInfo.LineWeightIndex

                    ElseIf tmpEnumObjectSelect = EnumObjectSelect.mm_Arrow _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_Line Then

                        ' Line weight follows the same measurement rule as line colour, including
                        ' restoring OldPenStyle over a null pen style.
                        If tmpObj.FlagMeasured Then
                            tmpMeasure = colMeasure(0)(tmpObj.MeasureObjNum.ToString())
                            If Not tmpMeasure Is Nothing Then
                                If Not IsModifiedMeasureLineWeight(tmpObj.MeasureObjNum) Then
                                    If IsAllMeasureMemberGrouped(0, tmpMeasure) Then
                                        If tmpMeasure.PenStyle = cPenStyle.mm_PS_NULL Then tmpMeasure.PenStyle = OldPenStyle
                                        tmpMeasure.LineWeightIndex = tmpFormatInfo.LineWeightIndex
                                    End If
                                    IsModifiedMeasureLineWeight(tmpObj.MeasureObjNum) = True
                                End If
                                tmpMeasure = Nothing
                            End If
                        End If
                        ' Restoring the pen style before the weight keeps a line hidden by the
                        ' null style from staying invisible at its new weight.
                        If tmpObj.PenStyle = cPenStyle.mm_PS_NULL Then tmpObj.PenStyle = OldPenStyle

                        tmpObj.LineweightIndex = tmpFormatInfo.LineWeightIndex

                    Else
                        ' Every other kind gets the same null-style restore before the new weight.
                        If tmpObj.PenStyle = cPenStyle.mm_PS_NULL Then tmpObj.PenStyle = OldPenStyle

                        tmpObj.LineWeightIndex = tmpFormatInfo.LineWeightIndex
                    End If
                '==========================================================================================

                Case "線のスタイル"

                    ' The pen style is assigned as given, with no OldPenStyle restore, so a null
                    ' style in tmpFormatInfo hides the target lines.
                    If tmpEnumObjectSelect = EnumObjectSelect.mm_AddLine Then
                        '追加線の場合は特殊
                        m_AddLinePenStyle = tmpFormatInfo.PenStyle
                    ElseIf tmpEnumObjectSelect = EnumObjectSelect.mm_Arrow _
                        Or tmpEnumObjectSelect = EnumObjectSelect.mm_Line Then
                        ' The measurement takes the style once, and only when all its members are
                        ' grouped; the arrow or line itself always takes it.
                        If tmpObj.FlagMeasured Then
                            tmpMeasure = colMeasure(0)(tmpObj.MeasureObjNum.ToString())
                            If Not tmpMeasure Is Nothing Then
                                If Not IsModifiedMeasureLineWeight(tmpObj.MeasureObjNum) Then
                                    If IsAllMeasureMemberGrouped(0, tmpMeasure) Then tmpMeasure.PenStyle = tmpFormatInfo.PenStyle
                                    IsModifiedMeasureLineWeight(tmpObj.MeasureObjNum) = True
                                End If
                                tmpMeasure = Nothing
                            End If
                        End If
                        tmpObj.penstyle = tmpFormatInfo.PenStyle
                    Else
                        ' Every other kind, shapes included, takes the pen style directly.
                        tmpObj.PenStyle = tmpFormatInfo.PenStyle
                    End If
                Case "支柱幅"

                    ' Pole width applies only to poles; other kinds ignore this label.
                    If tmpEnumObjectSelect = EnumObjectSelect.mm_Pole Then
                        tmpObj.PoleWidth = tmpFormatInfo.PoleWidth
                    End If

            End Select

            ' The reference is dropped before the next column, so a skipped object cannot leak
            ' into the next pass.
            tmpObj = Nothing

        Next j
        '追加線の場合はリスト全体を再描画する
        If tmpAddLine Then Call SetAllAddLineClass()

        ' Runs once after all objects and the added-line redraw, whether or not any object
        ' changed.
        ReserveReDoUnDoCommentInfoAutoShape()

    End Sub
End Class
End Namespace

' Applies one formatting attribute, picked by a Japanese format name, to every object in the
' form's current selection. The colour handlers (DoBrushColor, DoLineColor, DoFontColor) hide the
' pen/brush panels, fill only the needed field of a FormatInfo, pass it to SetFormatInfo, and then
' redraw through DrawAutoShape and ReDrawObjectWithTextBox. SetFormatInfo reads the selection from
' mObjectCommon and, for measured arrows and lines, also updates the shared cMeasure object in
' mMeasureObject. With Option Strict Off, the selected objects are late-bound, so each property
' name is resolved at run time. lblBrushLoad builds the grid of palette labels that the brush
' panel shows.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardAutoShapeDraw
    Inherits System.Windows.Forms.Form
#Region "フレーム"
#End Region
#Region "ラベル"
#End Region
#Region "ピクチャーBOX"
#End Region
#Region "カレントペンスタイル"
#End Region
#Region "カレントブラシカラーインデックス"
#End Region
#Region "カレントピクチャーラインカラーインデックス"
#End Region
#Region "カレントピクチャーフォントカラーインデックス"
#End Region
#Region "リッチテキストサブ　BGCOLOR設定"
    ''' <summary>
    ''' Walks every selected object once and copies a single field of tmpFormatInfo onto it.
    ''' strFormatName chooses both the field and the object types that accept it, and any other name
    ''' leaves the objects unchanged. Index is passed to GetSelectedObjectClass to pick the object,
    ''' while measure lookups use GetSelectedIndex() instead. Callers fill only the field that the
    ''' chosen name reads, because no case reads any other field of tmpFormatInfo.
    ''' </summary>
    Private Sub SetFormatInfo( _
    ByVal Index As Integer _
     , ByVal strFormatName As String _
     , ByVal tmpFormatInfo As FormatInfo)

        ' Holds one flag per measure number for this call. Several selected arrows can belong to
        ' the same cMeasure, and the flag lets that measure's own properties be written at most
        ' once. The array is sized 0..MeasureNum, so MeasureObjNum values inside that range index
        ' it directly.
        Dim M_MeasureObjSelect() As Boolean
        If mMeasureObject.MeasureNum(GetSelectedIndex()) >= 0 Then
            ReDim M_MeasureObjSelect(0 To mMeasureObject.MeasureNum(GetSelectedIndex()))
        End If

        Dim j As Integer
        ' All flags start False at each call, so no measure counts as handled from an earlier
        ' call.
        For j = 0 To cDrawPicture.GetUbound(M_MeasureObjSelect, 0)
            M_MeasureObjSelect(j) = False
        Next j

        Dim typ As mObjectCommon.EnumObjectSelect
        Dim ObjForm As Object
        Dim c As Integer
        ' Each column c of SelectedObjectClass is one selected object, and row 0 holds its
        ' EnumObjectSelect type. The type read here decides which branch of the Select Case below
        ' can apply to the object fetched on the next line.
        For c = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            typ = mObjectCommon.SelectedObjectClass(0, c)
            ObjForm = mObjectCommon.GetSelectedObjectClass(Index, c)
            ' A column with no object behind it is skipped, so the late-bound property writes
            ' below are never made on Nothing.
            If ObjForm Is Nothing Then
                Continue For
            End If

            ' Throughout the cases, horizontal text boxes and line balloons take text settings
            ' directly. Rect, ellipse, bracket, curly-brace and left-bracket shapes take them only
            ' when FlagTextBoxShow is set on the object.
            Select Case strFormatName
                Case "水平方向揃え"
                    If typ = mObjectCommon.EnumObjectSelect.mm_YokoTextBox _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_LineBalloon Then
                        ObjForm.RectAlignH = tmpFormatInfo.RectAlignH
                    ElseIf typ = mObjectCommon.EnumObjectSelect.mm_Rect _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_Ellipse _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_Brackets _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_CurlyBrace _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_LeftBracket Then
                        ' For closed shapes the text attributes are written only while their
                        ' embedded text box is shown, so a shape without visible text keeps its
                        ' stored values.
                        If ObjForm.FlagTextBoxShow Then
                            ObjForm.RectAlignH = tmpFormatInfo.RectAlignH
                        End If
                    ElseIf typ = mObjectCommon.EnumObjectSelect.mm_TateTextBox Then
                        ObjForm.RectAlignH = tmpFormatInfo.RectAlignH
                    End If
                Case "垂直方向揃え"
                    If typ = mObjectCommon.EnumObjectSelect.mm_YokoTextBox _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_LineBalloon Then
                        ObjForm.RectAlignV = tmpFormatInfo.RectAlignV
                    ElseIf typ = mObjectCommon.EnumObjectSelect.mm_Rect _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_Ellipse _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_Brackets _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_CurlyBrace _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_LeftBracket Then
                        If ObjForm.FlagTextBoxShow Then
                            ObjForm.RectAlignV = tmpFormatInfo.RectAlignV
                        End If
                    ElseIf typ = mObjectCommon.EnumObjectSelect.mm_TateTextBox Then
                        ObjForm.RectAlignV = tmpFormatInfo.RectAlignV
                    End If
                Case "下線"
                    ' The mm_Lead type takes an underline here, but mm_TateTextBox does not,
                    ' unlike the two alignment cases above.
                    If typ = mObjectCommon.EnumObjectSelect.mm_YokoTextBox _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_LineBalloon _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_Lead Then
                        ObjForm.RectULine = tmpFormatInfo.RectULine
                    ElseIf typ = mObjectCommon.EnumObjectSelect.mm_Rect _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_Ellipse _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_Brackets _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_CurlyBrace _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_LeftBracket Then
                        If ObjForm.FlagTextBoxShow Then
                            ObjForm.RectULine = tmpFormatInfo.RectULine
                        End If
                    End If
                Case "文字太さ"
                    ' Bold is applied only while m_PHFTCSelect equals mm_ExPic. In any other mode
                    ' this case changes no object at all.
                    If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExPic Then
                        If typ = mObjectCommon.EnumObjectSelect.mm_YokoTextBox _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_TateTextBox _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_LineBalloon _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_Lead Then
                            ObjForm.RectFontBold = tmpFormatInfo.RectFontBold
                        ElseIf typ = mObjectCommon.EnumObjectSelect.mm_Rect _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_Ellipse _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_Brackets _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_CurlyBrace _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_LeftBracket Then
                            If ObjForm.FlagTextBoxShow Then
                                ObjForm.RectFontBold = tmpFormatInfo.RectFontBold
                            End If
                        ElseIf typ = mObjectCommon.EnumObjectSelect.mm_Arrow Then
                            ' Only an arrow with FlagMeasured set takes bold, and an unmeasured
                            ' arrow is left as it is. The measure is looked up by MeasureObjNum,
                            ' converted to a string key, in the collection for the selected index.
                            If ObjForm.FlagMeasured Then
                                Dim Measure1 As cMeasure
                                Measure1 = mMeasureObject.colMeasure(GetSelectedIndex() _
                                )(ObjForm.MeasureObjNum.ToString)
                                If Measure1 IsNot Nothing Then
                                    ' The measure's own value changes only when
                                    ' IsAllMeasureMemberGrouped is true. The flag is set either
                                    ' way. For example, with arrows 3 and 5 both pointing at
                                    ' measure 2, the first one sets the measure and flag 2, and
                                    ' the second one skips it.
                                    If M_MeasureObjSelect(ObjForm.MeasureObjNum) = False Then
                                        If IsAllMeasureMemberGrouped(GetSelectedIndex() _
                                               , Measure1) Then
                                            Measure1.RectFontBold = tmpFormatInfo.RectFontBold
                                        End If
                                        M_MeasureObjSelect(ObjForm.MeasureObjNum) = True
                                    End If
                                    Measure1 = Nothing
                                End If
                                ' The arrow itself always takes the new value, whether or not its
                                ' measure was updated or found.
                                ObjForm.RectFontBold = tmpFormatInfo.RectFontBold
                            End If
                        End If
                    End If
                Case "塗りつぶしの色"
                    ' Every type except arrows, lines, polygons and clipped pictures takes the
                    ' fill colour unconditionally. The three branches below decide the cases for
                    ' polygons and arrows. Plain lines and clipped pictures are never filled.
                    If Not (typ = mObjectCommon.EnumObjectSelect.mm_Arrow) And Not (typ _
                    = mObjectCommon.EnumObjectSelect.mm_Line) And Not (typ = mObjectCommon.EnumObjectSelect.mm_Polygon) _
                    And Not (typ = mObjectCommon.EnumObjectSelect.mm_ClipPic) Then
                        ObjForm.BackColorIndex = tmpFormatInfo.BackColorIndex
                    ElseIf typ = mObjectCommon.EnumObjectSelect.mm_Polygon Then
                        ' A free-form object takes a fill only when its FreeFormType is
                        ' mm_Polygon. Other free-form kinds are left unfilled.
                        If ObjForm.FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
                            ObjForm.BackColorIndex = tmpFormatInfo.BackColorIndex
                        End If
                    ElseIf typ = mObjectCommon.EnumObjectSelect.mm_Arrow Then
                        If ObjForm.FlagMeasured Then
                            Dim Measure1 As cMeasure
                            Measure1 = mMeasureObject.colMeasure(GetSelectedIndex() _
                            )(ObjForm.MeasureObjNum.ToString())
                            If Measure1 IsNot Nothing Then
                                If M_MeasureObjSelect(ObjForm.MeasureObjNum) = False Then
                                    If IsAllMeasureMemberGrouped(GetSelectedIndex() _
                                           , Measure1) Then
                                        Measure1.BackColorIndex = tmpFormatInfo.BackColorIndex
                                    End If
                                    M_MeasureObjSelect(ObjForm.MeasureObjNum) = True
                                End If
                                Measure1 = Nothing
                            End If
                            ObjForm.BackColorIndex = tmpFormatInfo.BackColorIndex
                        End If
                    End If
                Case "線の色"
                    ' An mm_AddLine selection stores the colour in the form's m_AddLineColorIndex
                    ' field rather than on the selected object.
                    If typ = mObjectCommon.EnumObjectSelect.mm_AddLine Then
                        m_AddLineColorIndex = tmpFormatInfo.LineColorIndex
                    ElseIf typ = mObjectCommon.EnumObjectSelect.mm_Arrow Or _
                        typ = mObjectCommon.EnumObjectSelect.mm_Line Then
                        If ObjForm.FlagMeasured Then
                            Dim Measure1 As cMeasure
                            Measure1 = mMeasureObject.colMeasure(GetSelectedIndex() _
                            )(ObjForm.MeasureObjNum.ToString())
                            If Measure1 IsNot Nothing Then
                                If M_MeasureObjSelect(ObjForm.MeasureObjNum) = False Then
                                    If IsAllMeasureMemberGrouped(GetSelectedIndex() _
                                    , Measure1) Then
                                        ' A measure or object whose pen is mm_PS_NULL has no
                                        ' visible line. Putting OldPenStyle back first makes the
                                        ' new colour show, and without this step the colour change
                                        ' would not be seen.
                                        If Measure1.PenStyle = cPenStyle.mm_PS_NULL Then
                                            Measure1.PenStyle = OldPenStyle
                                        End If
                                        Measure1.LineColorIndex = tmpFormatInfo.LineColorIndex
                                    End If
                                    M_MeasureObjSelect(ObjForm.MeasureObjNum) = True
                                End If
                                Measure1 = Nothing
                            End If
                        End If
                        ' Arrows and lines get this pen restore and colour even when they are not
                        ' measured. The measure block above only adds the shared cMeasure update.
                        If ObjForm.PenStyle = cPenStyle.mm_PS_NULL Then
                            ObjForm.PenStyle = OldPenStyle
                        End If
                        ObjForm.LineColorIndex = tmpFormatInfo.LineColorIndex
                    Else
                        If ObjForm.PenStyle = cPenStyle.mm_PS_NULL Then
                            ObjForm.PenStyle = OldPenStyle
                        End If
                        ObjForm.LineColorIndex = tmpFormatInfo.LineColorIndex
                    End If
                Case "フォントの色"
                    If typ = mObjectCommon.EnumObjectSelect.mm_YokoTextBox _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_TateTextBox _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_LineBalloon _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_Lead Then
                        ObjForm.RectFontColorIndex = tmpFormatInfo.RectFontColorIndex
                    ElseIf typ = mObjectCommon.EnumObjectSelect.mm_Rect _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_Ellipse _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_Brackets _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_CurlyBrace _
                        Or typ = mObjectCommon.EnumObjectSelect.mm_LeftBracket Then
                        If ObjForm.FlagTextBoxShow Then
                            ObjForm.RectFontColorIndex = tmpFormatInfo.RectFontColorIndex
                        End If
                    ElseIf typ = mObjectCommon.EnumObjectSelect.mm_Arrow Then
                        If ObjForm.FlagMeasured Then
                            Dim Measure1 As cMeasure
                            Measure1 = mMeasureObject.colMeasure(GetSelectedIndex() _
                            )(ObjForm.MeasureObjNum.ToString)
                            If Measure1 IsNot Nothing Then
                                If M_MeasureObjSelect(ObjForm.MeasureObjNum) = False Then
                                    If IsAllMeasureMemberGrouped(GetSelectedIndex() _
                                     , Measure1) Then
                                        Measure1.RectFontColorIndex = tmpFormatInfo.RectFontColorIndex
                                    End If
                                    M_MeasureObjSelect(ObjForm.MeasureObjNum) = True
                                End If
                                Measure1 = Nothing
                            End If
                            ObjForm.RectFontColorIndex = tmpFormatInfo.RectFontColorIndex
                        End If
                    End If
                Case "線の太さ"
                    If typ = mObjectCommon.EnumObjectSelect.mm_AddLine Then
                        ' This follows the same pattern as the line colour case. The weight goes
                        ' to m_AddLineWeightIndex for mm_AddLine, and any hidden pen is restored
                        ' before a weight is set.
                        m_AddLineWeightIndex = tmpFormatInfo.LineWeightIndex
                    ElseIf typ = mObjectCommon.EnumObjectSelect.mm_Arrow Or _
                        typ = mObjectCommon.EnumObjectSelect.mm_Line Then
                        If ObjForm.FlagMeasured Then
                            Dim Measure1 As cMeasure
                            Measure1 = mMeasureObject.colMeasure(GetSelectedIndex() _
                            )(ObjForm.MeasureObjNum.ToString())
                            If Measure1 IsNot Nothing Then
                                If M_MeasureObjSelect(ObjForm.MeasureObjNum) = False Then
                                    If IsAllMeasureMemberGrouped(GetSelectedIndex() _
                                   , Measure1) Then
                                        If Measure1.PenStyle = cPenStyle.mm_PS_NULL Then
                                            Measure1.PenStyle = OldPenStyle
                                        End If
                                        Measure1.LineWeightIndex = tmpFormatInfo.LineWeightIndex
                                    End If
                                    M_MeasureObjSelect(ObjForm.MeasureObjNum) = True
                                End If
                                Measure1 = Nothing
                            End If
                        End If
                        If ObjForm.PenStyle = cPenStyle.mm_PS_NULL Then
                            ObjForm.PenStyle = OldPenStyle
                        End If
                        ObjForm.LineweightIndex = tmpFormatInfo.LineWeightIndex
                    Else
                        If ObjForm.PenStyle = cPenStyle.mm_PS_NULL Then
                            ObjForm.PenStyle = OldPenStyle
                        End If
                        ObjForm.LineWeightIndex = tmpFormatInfo.LineWeightIndex
                    End If
                Case "線のスタイル"
                    ' No pen restore happens here, because the pen style itself is being set.
                    ' DoLineColor uses this case with mm_PS_NULL to hide lines, and a later colour
                    ' or weight change restores OldPenStyle.
                    If typ = mObjectCommon.EnumObjectSelect.mm_AddLine Then
                        m_AddLinePenStyle = tmpFormatInfo.PenStyle
                    ElseIf typ = mObjectCommon.EnumObjectSelect.mm_Arrow Or _
                        typ = mObjectCommon.EnumObjectSelect.mm_Line Then
                        If ObjForm.FlagMeasured Then
                            Dim Measure1 As cMeasure
                            Measure1 = mMeasureObject.colMeasure(GetSelectedIndex() _
                            )(ObjForm.MeasureObjNum.ToString())
                            If Measure1 IsNot Nothing Then
                                If M_MeasureObjSelect(ObjForm.MeasureObjNum) = False Then
                                    If IsAllMeasureMemberGrouped(GetSelectedIndex() _
                                    , Measure1) Then
                                        Measure1.PenStyle = tmpFormatInfo.PenStyle
                                    End If
                                    M_MeasureObjSelect(ObjForm.MeasureObjNum) = True
                                End If
                                Measure1 = Nothing
                            End If
                        End If
                        ObjForm.penstyle = tmpFormatInfo.PenStyle
                    Else
                        ObjForm.PenStyle = tmpFormatInfo.PenStyle
                    End If
                Case "支柱幅"
                    ' Only mm_Pole objects take a pole width, and all other types ignore this
                    ' case.
                    If typ = mObjectCommon.EnumObjectSelect.mm_Pole Then
                        ObjForm.PoleWidth = tmpFormatInfo.PoleWidth
                    End If
            End Select
            ObjForm = Nothing
        Next c

    End Sub
#End Region
    '---------------------------------------------------------------------------------
    '   機能：ブラシカラー設定
    '   返値：なし
    '---------------------------------------------------------------------------------
    Private Sub DoBrushColor()

        ' The pen/brush panels are hidden before the change is applied.
        PanelPenBrushVisibleFalse()

        ' Only BackColorIndex is filled here, because the fill case of SetFormatInfo reads that
        ' field alone.
        Dim tmpFormatInfo1 As FormatInfo
        tmpFormatInfo1.BackColorIndex = PanelBrushColorIndex
        Call SetFormatInfo(GetSelectedIndex(), "塗りつぶしの色", tmpFormatInfo1)
        ' Redraw happens after the formats are written, so the shapes and their text boxes are
        ' drawn with the new values.
        Call DrawAutoShape(Nothing)
        Call ReDrawObjectWithTextBox(True)
    End Sub
    '---------------------------------------------------------------------------------
    '   機能：ラインカラー設定
    '   返値：なし
    '---------------------------------------------------------------------------------
    Private Sub DoLineColor()
        PanelPenBrushVisibleFalse()

        Dim tmpFormatInfo1 As FormatInfo
        ' A PicLineColorIndex of -1 is read as "no line". In that case the pen style of every
        ' selected object is set to mm_PS_NULL instead of changing a colour. Any other index goes
        ' through the line colour case.
        If (PicLineColorIndex <> -1) Then
            tmpFormatInfo1.LineColorIndex = PicLineColorIndex
            Call SetFormatInfo(GetSelectedIndex(), "線の色", tmpFormatInfo1)
        Else
            tmpFormatInfo1.PenStyle = mObjectCommon.cPenStyle.mm_PS_NULL
            Call SetFormatInfo(GetSelectedIndex(), "線のスタイル", tmpFormatInfo1)
        End If
        Call DrawAutoShape(Nothing)
        Call ReDrawObjectWithTextBox(True)
    End Sub
    '---------------------------------------------------------------------------------
    '   機能：フォントカラー設定
    '   返値：なし
    '---------------------------------------------------------------------------------
    Private Sub DoFontColor()
        PanelPenBrushVisibleFalse()

        Dim tmpFormatInfo1 As FormatInfo
        ' Only RectFontColorIndex is filled here. Measured arrows pass it on to their shared
        ' measure only when IsAllMeasureMemberGrouped allows it.
        tmpFormatInfo1.RectFontColorIndex = PicFontColorIndex
        Call SetFormatInfo(GetSelectedIndex(), "フォントの色", tmpFormatInfo1)
        Call DrawAutoShape(Nothing)
        Call ReDrawObjectWithTextBox(True)
    End Sub
    '---------------------------------------------------------------------------------
    '   機能：階調パレットオブジェクト読込
    '   返値：なし
    '---------------------------------------------------------------------------------
    Private Sub lblBrushLoad()
        ' Creates 40 bordered labels, 5 rows of 8, at lblBrush(0) to lblBrush(39), adds each one
        ' to PanelBrush and wires it to lblBrush_Click. No size or position is set here.
        Dim j As Integer
        For j = 0 To 4
            Dim i As Integer
            For i = 0 To 7
                lblBrush(j * 8 + i) = New Label
                lblBrush(j * 8 + i).BorderStyle = BorderStyle.Fixed3D
                PanelBrush.Controls.Add(lblBrush(j * 8 + i))
                ' Tag holds the label's flat index so the click handler can tell which label was
                ' chosen. For example, row j = 2 and column i = 3 give 2 * 8 + 3 = 19.
                lblBrush(j * 8 + i).Tag = j * 8 + i
                AddHandler lblBrush(j * 8 + i).Click _
                , AddressOf lblBrush_Click
            Next i
        Next j
    End Sub
End Class
End Namespace

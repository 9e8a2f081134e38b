' Keeps the comment form's per-kind drawing styles (line, bracket, rectangle, polygon, text box)
' in step with the current selection and with a newly drawn object. SetDrawStyle receives one
' changed setting. It uses the SelectedObjectClassInclude scans of row 0 of SelectedObjectClass to
' write that setting through SetDrawStyleValue into every style group whose kind is selected.
' SetDrawObjectAttri then copies the group matching DrawObjectClass onto NewDrawClass and repaints
' the preview buttons. SetDrawStyleModuleVar and SetDrawStylePublicVar copy the five groups
' between the form fields and the m_ variables in opposite directions. PicView_LostFocus reuses
' the same selection scans to decide whether the format toolbar buttons are disabled, and Option
' Strict Off lets members of objects held As Object be set and read at run time.
Option Strict Off
Option Explicit On

Imports FreePhotomasterPro.NET.cPublicVar
Imports FreePhotomasterPro.NET.cTextBox
Imports FreePhotomasterPro.NET.CommandButton
Imports FreePhotomasterPro.NET.mFontColor
Imports FreePhotomasterPro.NET.mObjectCommon
Imports FreePhotomasterPro.NET.mObjectDraw
Imports FreePhotomasterPro.NET.VB
Imports FreePhotomasterPro.NET.VB.cLine
Imports FreePhotomasterPro.NET.clsMenu
Imports FreePhotomasterPro.NET.cRotateOption
Imports FreePhotomasterPro.NET.cAPIFunctions
Imports FreePhotomasterPro.NET.cMath
Imports FreePhotomasterPro.NET.mRegistory
Imports FreePhotomasterPro.NET.cOption
Imports FreePhotomasterPro.NET.EXIFModule
Imports FreePhotomasterPro.NET.cMenu
Imports FreePhotomasterPro.NET.cAlbum2
Imports FreePhotomasterPro.NET.cAlbum3
Imports FreePhotomasterPro.NET.cAlbum4
Imports FreePhotomasterPro.NET.mMain
Imports FreePhotomasterPro.NET.cPrint
Imports FreePhotomasterPro.NET.cMapFunc
Imports FreePhotomasterPro.NET.cImageTemplate
Imports FreePhotomasterPro.NET.CustomTabControl

Namespace FreePhotomasterPro.NET
Partial Class CommentInfo
    Inherits System.Windows.Forms.Form

    'add-ST-2022/02/22
    'フォントボタンのアイコン作成
    'add-ED-2022/02/22

    'change-ST-2022/02/27
    '描画詳細設定画面作成
    'change-ST-2022/03/12



    Private Sub SetDrawObjectAttri()

        ' Without a pending new object there is nothing to style, and returning here also leaves
        ' every preview button unchanged.
        If NewDrawClass Is Nothing Then
            Exit Sub
        End If

        ' DrawObjectClass picks the style group. Each branch writes the pen values onto
        ' NewDrawClass first and then paints PicLineButton2, and PicBrushButton2 where a fill
        ' applies, from the same colour index through retColor and ToColor, so the buttons show
        ' the colours the object will use.
        Select Case DrawObjectClass
            Case EnumObjectSelect.mm_Line
                With NewDrawClass
                    .LineColorIndex = LineDrawStyle.PicLineColorIndex
                    .LineWeightIndex = LineDrawStyle.PicLineWeightIndex
                    .PenStyle = LineDrawStyle.PicLineStyle
                End With
                PicLineButton2.BackColor = ToColor(retColor(LineDrawStyle.PicLineColorIndex))
            Case EnumObjectSelect.mm_Arrow

                With NewDrawClass
                    .LineColorIndex = LineDrawStyle.PicLineColorIndex
                    .LineWeightIndex = LineDrawStyle.PicLineWeightIndex
                    .PenStyle = LineDrawStyle.PicLineStyle
                    ' Arrows share LineDrawStyle with plain lines and also take the begin and end
                    ' arrow-head style and size from its nested ArrowHeadStyle member.
                    .BeginArrowHeadSize = LineDrawStyle.ArrowHeadStyle.tmBeginArrowHeadSize
                    .BeginArrowHeadStyle = LineDrawStyle.ArrowHeadStyle.tmBeginArrowHeadStyle
                    .EndArrowHeadStyle = LineDrawStyle.ArrowHeadStyle.tmEndArrowHeadStyle
                    .EndArrowHeadSize = LineDrawStyle.ArrowHeadStyle.tmEndArrowHeadSize
                End With
                PicLineButton2.BackColor = ToColor(retColor(LineDrawStyle.PicLineColorIndex))

            ' The three bracket kinds share one style group and get pen settings only. No back
            ' colour is set and PicBrushButton2 is not repainted.
            Case EnumObjectSelect.mm_Brackets, EnumObjectSelect.mm_CurlyBrace, EnumObjectSelect.mm_LeftBracket
                With NewDrawClass
                    .LineColorIndex = BracketDrawStyle.PicLineColorIndex
                    .LineWeightIndex = BracketDrawStyle.PicLineWeightIndex
                    .PenStyle = BracketDrawStyle.PicLineStyle
                End With
                PicLineButton2.BackColor = ToColor(retColor(BracketDrawStyle.PicLineColorIndex))
            Case EnumObjectSelect.mm_Polygon
                ' Only the mm_Polygon free-form type takes its fill from PolygonDrawStyle and
                ' updates PicBrushButton2. Any other m_FreeFormType gets a transparent back
                ' colour, and the brush button keeps whatever colour it already had.
                If m_FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
                    With NewDrawClass
                        .LineColorIndex = PolygonDrawStyle.PicLineColorIndex
                        .LineWeightIndex = PolygonDrawStyle.PicLineWeightIndex
                        .PenStyle = PolygonDrawStyle.PicLineStyle
                        .BackColorIndex = PolygonDrawStyle.PanelBrushColorIndex
                    End With
                    PicLineButton2.BackColor = ToColor(retColor(PolygonDrawStyle.PicLineColorIndex))
                    PicBrushButton2.BackColor = ToColor(retColor(PolygonDrawStyle.PanelBrushColorIndex))
                Else
                    With NewDrawClass
                        .LineColorIndex = PolygonDrawStyle.PicLineColorIndex
                        .LineWeightIndex = PolygonDrawStyle.PicLineWeightIndex
                        .PenStyle = PolygonDrawStyle.PicLineStyle
                        .BackColorIndex = PMColor.mm_TRANSPARENT
                    End With
                    PicLineButton2.BackColor = ToColor(retColor(PolygonDrawStyle.PicLineColorIndex))
                End If
            ' Poles and leads take no style here, so NewDrawClass keeps its existing attributes
            ' and no button is repainted.
            Case EnumObjectSelect.mm_Pole

            Case EnumObjectSelect.mm_Lead

            Case EnumObjectSelect.mm_Ellipse, EnumObjectSelect.mm_Rect
                ' NewDrawClass is reached through an Object variable, so these member assignments
                ' are bound at run time under Option Strict Off. Setting tmpClass to Nothing
                ' afterwards only drops this local reference and leaves NewDrawClass as it is.
                Dim tmpClass As Object = NewDrawClass
                With tmpClass
                    .LineColorIndex = RectDrawStyle.PicLineColorIndex
                    .LineWeightIndex = RectDrawStyle.PicLineWeightIndex
                    .PenStyle = RectDrawStyle.PicLineStyle
                    .BackColorIndex = RectDrawStyle.PanelBrushColorIndex
                End With
                tmpClass = Nothing
                PicLineButton2.BackColor = ToColor(retColor(RectDrawStyle.PicLineColorIndex))
                PicBrushButton2.BackColor = ToColor(retColor(RectDrawStyle.PanelBrushColorIndex))
            ' Every kind not named above falls here, the text box kinds included, and takes pen
            ' and fill from TextBoxDrawStyle.
            Case Else
                Dim tmpClass As Object = NewDrawClass
                With tmpClass
                    .LineColorIndex = TextBoxDrawStyle.PicLineColorIndex
                    .LineWeightIndex = TextBoxDrawStyle.PicLineWeightIndex
                    .PenStyle = TextBoxDrawStyle.PicLineStyle
                    .BackColorIndex = TextBoxDrawStyle.PanelBrushColorIndex
                    ' The font assignments sit inside a Try with an empty Catch. A run-time
                    ' failure on one of these late-bound members is therefore swallowed, and the
                    ' font assignments after it are skipped. The pen and fill assignments above
                    ' lie outside the Try.
                    Try '191224●●●●●●関数化●●●●●●-start-------------------------------------------------
                        ' Only mm_YokoTextBox, mm_TateTextBox and mm_LineBalloon receive font
                        ' attributes. For any other kind in this branch, PicFontButton2 and the
                        ' font members stay untouched.
                        If DrawObjectClass = EnumObjectSelect.mm_YokoTextBox Or DrawObjectClass = EnumObjectSelect.mm_TateTextBox Or DrawObjectClass = EnumObjectSelect.mm_LineBalloon Then
                            .RectFontColorIndex = TextBoxDrawStyle.PicFontColorIndex
                            PicFontButton2.BackColor = ToColor(retColor(TextBoxDrawStyle.PicFontColorIndex))

                            .RectFontName = TextBoxDrawStyle.FontNameIndex
                            .RectFontSize = TextBoxDrawStyle.FontSize
                            .RectAlignH = TextBoxDrawStyle.AlignH
                            .RectAlignV = TextBoxDrawStyle.AlignV
                            .RectFontBold = TextBoxDrawStyle.FontBold
                            .RectUline = TextBoxDrawStyle.ULIne

                        End If
                    Catch
                    End Try '191224●●●●●●関数化●●●●●●-end---------------------------------------------------
                End With
                ' Both buttons are repainted for every kind reaching this branch, whether or not
                ' the font block ran.
                PicLineButton2.BackColor = ToColor(retColor(TextBoxDrawStyle.PicLineColorIndex))

                PicBrushButton2.BackColor = ToColor(retColor(TextBoxDrawStyle.PanelBrushColorIndex))
                tmpClass = Nothing
        End Select
    End Sub

    ''' <summary>
    ''' Applies one changed setting to each style group whose kind appears in the selection, using
    ''' independent If blocks so that a mixed selection updates several groups in one call. For
    ''' example, a selection holding an mm_Arrow and an mm_Rect, with Value 3 and MM_LineColor, sets
    ''' PicLineColorIndex to 3 in both LineDrawStyle and RectDrawStyle. The bracket, polygon and
    ''' text box groups are left alone.
    ''' </summary>
    Public Sub SetDrawStyle(ByVal Value As Integer, ByVal tmpDrawStyleType As EnumDrawStyle)
        If SelectedObjectClassIncludeLine() = True Then
            SetDrawStyleValue(LineDrawStyle, Value, tmpDrawStyleType)
        End If
        If SelectedObjectClassIncludeBracket() = True Then
            SetDrawStyleValue(BracketDrawStyle, Value, tmpDrawStyleType)
        End If
        If SelectedObjectClassIncludeRect() = True Then
            SetDrawStyleValue(RectDrawStyle, Value, tmpDrawStyleType)
        End If
        If SelectedObjectClassIncludePolygon() = True Then
            SetDrawStyleValue(PolygonDrawStyle, Value, tmpDrawStyleType)
        End If
        If SelectedObjectClassIncludeTextBox() = True Then
            ' When SelectedObjectClassOnlySATUEIBI is True, the empty Then branch skips the
            ' update, so TextBoxDrawStyle keeps its values even though a text box is selected.
            If SelectedObjectClassOnlySATUEIBI() = True Then
            Else
                SetDrawStyleValue(TextBoxDrawStyle, Value, tmpDrawStyleType)
            End If
        End If
    End Sub
    'add-21/6/23---------------------------------------------------------------------------------
    Private Function SelectedObjectClassOnlySATUEIBI() As Boolean
        ' The scan only runs when GetUbound reports 0 for dimension 1, so the loop visits column 0
        ' alone and any other bound returns False at once. SelectedObjectClassIncludeSATUEIBI, by
        ' contrast, checks every column.
        If GetUbound(SelectedObjectClass, 1) = 0 Then

            For Ctr As Integer = 0 To GetUbound(SelectedObjectClass, 1)
                Dim Value As EnumObjectSelect = SelectedObjectClass(0, Ctr)
                If Value = EnumObjectSelect.mm_YokoTextBox Then
                    ' Row 0 of SelectedObjectClass holds the object kind, and row 1 is passed
                    ' along with it to GetObjectClass to fetch the instance. A Nothing result is
                    ' passed over rather than counted as a match.
                    Dim tmpClass As cTextBox = GetObjectClass(0, SelectedObjectClass(0, Ctr), SelectedObjectClass(1, Ctr))
                    If tmpClass Is Nothing Then Continue For
                    If tmpClass.PicInfo = True Then
                        tmpClass = Nothing
                        Return True
                    End If
                    tmpClass = Nothing
                End If
            Next
        End If
        Return False
    End Function
    '------------------------------------------------------------------------------------------------
    Private Sub SetDrawStyleModuleVar()
        ' Loads the five form-level style groups from the m_ variables. SetDrawStylePublicVar does
        ' the reverse, so calling one straight after the other leaves both sides equal.
        BracketDrawStyle = m_BracketDrawStyle
        RectDrawStyle = m_RectDrawStyle
        LineDrawStyle = m_LineDrawStyle
        PolygonDrawStyle = m_PolygonDrawStyle
        TextBoxDrawStyle = m_TextBoxDrawStyle
    End Sub

    Private Sub SetDrawStylePublicVar()
        ' Writes the form's current style groups back to the m_ variables, as the counterpart of
        ' SetDrawStyleModuleVar.
        m_BracketDrawStyle = BracketDrawStyle
        m_RectDrawStyle = RectDrawStyle
        m_LineDrawStyle = LineDrawStyle
        ''''変更 Ver 2.2 4/1/99 -start-
        ''スタイルボタン変更
        m_PolygonDrawStyle = PolygonDrawStyle
        m_TextBoxDrawStyle = TextBoxDrawStyle
    End Sub

    ''' <summary>
    ''' ByRef makes each assignment land in the caller's style field, which matters if DrawStyle is
    ''' a value type. A tmpDrawStyleType not listed below changes nothing. The Integer Value goes
    ''' into every member, including the font name index, bold and underline, so any conversion
    ''' happens implicitly under Option Strict Off.
    ''' </summary>
    Private Sub SetDrawStyleValue(ByRef tmpDrawStyle As DrawStyle, ByVal Value As Integer, ByVal tmpDrawStyleType As EnumDrawStyle)
        Select Case tmpDrawStyleType
            Case EnumDrawStyle.MM_BrushColor
                tmpDrawStyle.PanelBrushColorIndex = Value
            Case EnumDrawStyle.MM_LineColor
                tmpDrawStyle.PicLineColorIndex = Value
            Case EnumDrawStyle.MM_LineStyle
                tmpDrawStyle.PicLineStyle = Value
            Case EnumDrawStyle.MM_LineWeight
                tmpDrawStyle.PicLineWeightIndex = Value
            Case EnumDrawStyle.MM_FontColor
                tmpDrawStyle.PicFontColorIndex = Value
            Case EnumDrawStyle.MM_BeginArrowHeadStyle
                ' The four arrow-head settings go into the nested ArrowHeadStyle member, which
                ' SetDrawObjectAttri reads back only for mm_Arrow.
                tmpDrawStyle.ArrowHeadStyle.tmBeginArrowHeadStyle = Value
            Case EnumDrawStyle.MM_BeginArrowHeadSize
                tmpDrawStyle.ArrowHeadStyle.tmBeginArrowHeadSize = Value
            Case EnumDrawStyle.MM_EndArrowHeadStyle
                tmpDrawStyle.ArrowHeadStyle.tmEndArrowHeadStyle = Value
            Case EnumDrawStyle.MM_EndArrowHeadSize
                tmpDrawStyle.ArrowHeadStyle.tmEndArrowHeadSize = Value
            Case EnumDrawStyle.MM_FontName
                tmpDrawStyle.FontNameIndex = Value
            Case EnumDrawStyle.MM_FontSize
                tmpDrawStyle.FontSize = Value
            Case EnumDrawStyle.MM_AlignH
                tmpDrawStyle.AlignH = Value
            Case EnumDrawStyle.MM_AlignV
                tmpDrawStyle.AlignV = Value
            Case EnumDrawStyle.MM_FontBold
                tmpDrawStyle.FontBold = Value
            Case EnumDrawStyle.MM_ULine
                tmpDrawStyle.ULIne = Value
        End Select
    End Sub

    Private Function SelectedObjectClassIncludeSATUEIBI() As Boolean
        ' Runs the same PicInfo test as SelectedObjectClassOnlySATUEIBI but over every column. It
        ' is True when any selected mm_YokoTextBox has PicInfo set, whatever else is selected.
        For Ctr As Integer = 0 To GetUbound(SelectedObjectClass, 1)
            Dim Value As EnumObjectSelect = SelectedObjectClass(0, Ctr)
            If Value = EnumObjectSelect.mm_YokoTextBox Then
                Dim tmpClass As cTextBox = GetObjectClass(0, SelectedObjectClass(0, Ctr), SelectedObjectClass(1, Ctr))
                If tmpClass Is Nothing Then Continue For
                If tmpClass.PicInfo = True Then
                    tmpClass = Nothing
                    Return True
                End If
                tmpClass = Nothing
            End If
        Next
        Return False
    End Function

    Private Function SelectedObjectClassIncludeLine() As Boolean
        ' The kind scans read row 0 only and stop at the first match. mm_Line and mm_Arrow both
        ' count because they share LineDrawStyle, and SetDrawStyle relies on this grouping.
        For Ctr As Integer = 0 To GetUbound(SelectedObjectClass, 1)
            Dim Value As Integer = SelectedObjectClass(0, Ctr)
            If Value = EnumObjectSelect.mm_Line Or Value = EnumObjectSelect.mm_Arrow Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Function SelectedObjectClassIncludeBracket() As Boolean
        For Ctr As Integer = 0 To GetUbound(SelectedObjectClass, 1)
            Dim Value As Integer = SelectedObjectClass(0, Ctr)
            ' The three bracket kinds listed here are the same ones SetDrawObjectAttri styles from
            ' BracketDrawStyle.
            If Value = EnumObjectSelect.mm_Brackets Or Value = EnumObjectSelect.mm_CurlyBrace Or Value = EnumObjectSelect.mm_LeftBracket Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Function SelectedObjectClassIncludeBracketTextBox() As Boolean
        ' Unlike the plain kind scans, this one fetches each matching bracket through
        ' GetSelectedObjectClass, using the index from GetSelectedIndex, and reads FlagTextBoxShow
        ' by late binding. It is True only when a selected bracket shows its text box.
        Dim Index As Integer = GetSelectedIndex()
        For Ctr As Integer = 0 To GetUbound(SelectedObjectClass, 1)
            Dim Value As Integer = SelectedObjectClass(0, Ctr)
            If Value = EnumObjectSelect.mm_Brackets Or Value = EnumObjectSelect.mm_CurlyBrace Or Value = EnumObjectSelect.mm_LeftBracket Then
                Dim tmpClass As Object = GetSelectedObjectClass(Index, Ctr)
                If tmpClass.FlagTextBoxShow Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    Private Function SelectedObjectClassIncludeRect() As Boolean
        For Ctr As Integer = 0 To GetUbound(SelectedObjectClass, 1)
            Dim Value As Integer = SelectedObjectClass(0, Ctr)
            If Value = EnumObjectSelect.mm_Rect Or Value = EnumObjectSelect.mm_Ellipse Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Function SelectedObjectClassIncludeRectTextBox() As Boolean
        Dim Index As Integer = GetSelectedIndex()
        For Ctr As Integer = 0 To GetUbound(SelectedObjectClass, 1)
            Dim Value As Integer = SelectedObjectClass(0, Ctr)
            ' Applies the same FlagTextBoxShow test as SelectedObjectClassIncludeBracketTextBox,
            ' here to rectangles and ellipses.
            If Value = EnumObjectSelect.mm_Rect Or Value = EnumObjectSelect.mm_Ellipse Then
                Dim tmpClass As Object = GetSelectedObjectClass(Index, Ctr)
                If tmpClass.FlagTextBoxShow Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    Private Function SelectedObjectClassIncludePolygon() As Boolean
        For Ctr As Integer = 0 To GetUbound(SelectedObjectClass, 1)
            Dim Value As Integer = SelectedObjectClass(0, Ctr)
            ' Only the mm_Polygon kind is tested. m_FreeFormType is not consulted, so every
            ' free-form subtype routes a change into PolygonDrawStyle.
            If Value = EnumObjectSelect.mm_Polygon Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Function SelectedObjectClassIncludeTextBox() As Boolean
        For Ctr As Integer = 0 To GetUbound(SelectedObjectClass, 1)
            Dim Value As Integer = SelectedObjectClass(0, Ctr)
            ' Line balloons count as text boxes here, matching the font branch in
            ' SetDrawObjectAttri.
            If Value = EnumObjectSelect.mm_YokoTextBox Or Value = EnumObjectSelect.mm_TateTextBox Or Value = EnumObjectSelect.mm_LineBalloon Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub PicView_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicView.LostFocus
        ' FlagTurnFalse records whether some selected object still needs the format buttons. When
        ' the loop finds none, the buttons are disabled as PicView loses focus.
        Dim FlagTurnFalse As Boolean = False
        For Ctr As Integer = 0 To GetUbound(SelectedObjectClass, 1)
            Dim Value As EnumObjectSelect = SelectedObjectClass(0, Ctr)
            ' Text boxes, balloons and leads keep the buttons at once. An arrow keeps them only
            ' when FlagMeasured is set, and a bracket, ellipse or rectangle only when
            ' FlagTextBoxShow is set. Objects that come back as Nothing are passed over.
            If Value = EnumObjectSelect.mm_YokoTextBox Or Value = EnumObjectSelect.mm_TateTextBox Or Value = EnumObjectSelect.mm_LineBalloon Or Value = EnumObjectSelect.mm_Lead Then
                FlagTurnFalse = True
                Exit For
            ElseIf Value = EnumObjectSelect.mm_Arrow Then
                Dim tmpObject As cLine = GetSelectedObjectClass(0, Ctr)
                If tmpObject Is Nothing Then Continue For
                If tmpObject.FlagMeasured = True Then
                    tmpObject = Nothing
                    FlagTurnFalse = True
                    Exit For
                End If
                tmpObject = Nothing
            ElseIf Value = EnumObjectSelect.mm_Brackets Or Value = EnumObjectSelect.mm_CurlyBrace Or Value = EnumObjectSelect.mm_Ellipse Or Value = EnumObjectSelect.mm_Rect Or Value = EnumObjectSelect.mm_LeftBracket Then
                Dim Flag As Boolean = False
                Dim tmpObject As Object = GetSelectedObjectClass(0, Ctr)
                If tmpObject Is Nothing = False Then Flag = tmpObject.FlagTextBoxShow
                If Flag = True Then
                    FlagTurnFalse = True
                    Exit For
                End If
            End If
        Next
        ' A selection holding only plain lines, polygons, poles, unmeasured arrows or shapes
        ' without a shown text box reaches here with False, and the format buttons are switched
        ' off.
        If FlagTurnFalse = False Then
            ToolBarFormatButtonsEnabledFalse()
        End If
    End Sub

    ''' <summary>
    ''' Tests whether the rectangle with opposite corners (X1,Y1) and (X2,Y2) lies within DragUpRect
    ''' by checking all four corners with PtInRect. It returns False at the first corner for which
    ''' PtInRect returns 0.
    ''' </summary>
    Private Function IsRectInRect(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single) As Boolean

        ' CInt rounds each coordinate to the nearest whole number, with halves going to the even
        ' value, so 10.5 becomes 10 and 11.5 becomes 12. A corner a fraction past the edge can
        ' therefore round to a point inside.
        If PtInRect(DragUpRect, CInt(X1), CInt(Y1)) = 0 Then
            Return False
        End If
        If PtInRect(DragUpRect, CInt(X2), CInt(Y1)) = 0 Then
            Return False
        End If
        If PtInRect(DragUpRect, CInt(X2), CInt(Y2)) = 0 Then
            Return False
        End If
        If PtInRect(DragUpRect, CInt(X1), CInt(Y2)) = 0 Then
            Return False
        End If
        ' Reached only when all four corners passed, which for axis-aligned rectangles means the
        ' whole area is enclosed.
        Return True
    End Function

End Class
End Namespace

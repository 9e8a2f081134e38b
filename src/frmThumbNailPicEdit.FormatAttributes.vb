' Reads the formatting of every selected drawing object and folds it into one FormatInfoEX
' summary, which then sets the enabled and checked state of the second toolbar's alignment,
' underline and bold buttons and its font name and size combos. SetSelectedObjectFontAttri and
' SetSelectedObjectRectAttri walk SelectedObjectClass, choose the attributes that apply to each
' object kind, and pass each object to small Set* helpers. The helpers apply one rule per field:
' InitSetting means no object has supplied a value yet, the first object's value is copied in, and
' any later object with a different value turns the field into InValidSetting.
' ToolBarFormatButtonsEnabledChange reads the finished summary: InitSetting disables a control,
' InValidSetting enables it with nothing chosen, and any other value selects that choice.
Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports FreePhotomasterPro.NET.mCommentInfo

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the toolbar state from scratch on each call, using only the font-related summary.
    ''' With no selected objects, every field stays InitSetting and all these buttons and combos end
    ''' up disabled and cleared.
    ''' </summary>
    Private Sub ToolBarFormatButtonsEnabledChange()

        ' Passed ByRef and filled by the call below with its default FlagInitialize of True, so
        ' InitProc resets it before any merging.
        Dim tmpFormatInfo As FormatInfoEX
        Call SetSelectedObjectFontAttri(tmpFormatInfo)

        ' FlagCombo stays True while the buttons and combos below are changed from code. It is set
        ' back to False before SetPicAllAlignButton runs.
        FlagCombo = True
        '左詰めButton
        If tmpFormatInfo.RectAlignH = InitSetting Then
            左寄せToolStripButton2.Enabled = False
            左右中央揃えToolStripButton2.Enabled = False
            右寄せToolStripButton2.Enabled = False
            左寄せToolStripButton2.Checked = False
            左右中央揃えToolStripButton2.Checked = False
            右寄せToolStripButton2.Checked = False
        ElseIf tmpFormatInfo.RectAlignH = InValidSetting Then
            左寄せToolStripButton2.Enabled = True
            左右中央揃えToolStripButton2.Enabled = True
            右寄せToolStripButton2.Enabled = True
            左寄せToolStripButton2.Checked = False
            左右中央揃えToolStripButton2.Checked = False
            右寄せToolStripButton2.Checked = False
        Else
            左寄せToolStripButton2.Enabled = True
            左右中央揃えToolStripButton2.Enabled = True
            右寄せToolStripButton2.Enabled = True
            ' Reached only with a real merged value. A value matching none of the three cases
            ' leaves all three buttons enabled but unchecked, the same as the mixed case.
            Select Case tmpFormatInfo.RectAlignH
                Case nAlignH.mm_hLeft
                    左寄せToolStripButton2.Checked = True
                    左右中央揃えToolStripButton2.Checked = False
                    右寄せToolStripButton2.Checked = False
                Case nAlignH.mm_Center
                    左寄せToolStripButton2.Checked = False
                    左右中央揃えToolStripButton2.Checked = True
                    右寄せToolStripButton2.Checked = False
                Case nAlignH.mm_hRight
                    左寄せToolStripButton2.Checked = False
                    左右中央揃えToolStripButton2.Checked = False
                    右寄せToolStripButton2.Checked = True
                Case Else
            End Select
        End If

        '上詰めButton
        If tmpFormatInfo.RectAlignV = InitSetting Then
            上詰めToolStripButton2.Enabled = False
            上下中央揃えToolStripButton2.Enabled = False
            下詰めToolStripButton2.Enabled = False
            上詰めToolStripButton2.Checked = False
            上下中央揃えToolStripButton2.Checked = False
            下詰めToolStripButton2.Checked = False
        ElseIf tmpFormatInfo.RectAlignV = InValidSetting Then
            上詰めToolStripButton2.Enabled = True
            上下中央揃えToolStripButton2.Enabled = True
            下詰めToolStripButton2.Enabled = True
            上詰めToolStripButton2.Checked = False
            上下中央揃えToolStripButton2.Checked = False
            下詰めToolStripButton2.Checked = False
        Else
            上詰めToolStripButton2.Enabled = True
            上下中央揃えToolStripButton2.Enabled = True
            下詰めToolStripButton2.Enabled = True
            Select Case tmpFormatInfo.RectAlignV
                Case nAlignV.mm_vUp
                    上詰めToolStripButton2.Checked = True
                    上下中央揃えToolStripButton2.Checked = False
                    下詰めToolStripButton2.Checked = False
                Case nAlignV.mm_vCenter
                    上詰めToolStripButton2.Checked = False
                    上下中央揃えToolStripButton2.Checked = True
                    下詰めToolStripButton2.Checked = False
                Case nAlignV.mm_vDown
                    上詰めToolStripButton2.Checked = False
                    上下中央揃えToolStripButton2.Checked = False
                    下詰めToolStripButton2.Checked = True
                Case Else
            End Select
        End If

        '文字下線Button
        If tmpFormatInfo.RectULineIndex = InitSetting Then
            下線ToolStripButton2.Enabled = False
            下線ToolStripButton2.Checked = False
        ElseIf tmpFormatInfo.RectULineIndex = InValidSetting Then
            下線ToolStripButton2.Enabled = True
            下線ToolStripButton2.Checked = False
        Else
            下線ToolStripButton2.Enabled = True
            ' Any nonzero merged underline value counts as underlined; 0 unchecks the button.
            If tmpFormatInfo.RectULineIndex <> 0 Then
                下線ToolStripButton2.Checked = True
            Else
                下線ToolStripButton2.Checked = False
            End If
        End If

        '文字太さButton
        If tmpFormatInfo.RectFontBoldIndex = InitSetting Then
            文字太さToolStripButton2.Enabled = False
            文字太さToolStripButton2.Checked = False
        ElseIf tmpFormatInfo.RectFontBoldIndex = InValidSetting Then
            文字太さToolStripButton2.Enabled = True
            文字太さToolStripButton2.Checked = False
        Else
            文字太さToolStripButton2.Enabled = True
            ' Same rule for bold: a nonzero value checks the button and 0 unchecks it.
            If tmpFormatInfo.RectFontBoldIndex <> 0 Then
                文字太さToolStripButton2.Checked = True
            Else
                文字太さToolStripButton2.Checked = False
            End If
        End If

        'フォント
        If tmpFormatInfo.RectFontNameIndex = InitSetting Then
            ' No selected object supplied a font, so the combo is disabled and SelectedIndex -1
            ' clears its shown selection.
            ComboFontName2.Enabled = False
            ComboFontName2.SelectedIndex = -1
        ElseIf tmpFormatInfo.RectFontNameIndex = InValidSetting Then
            ComboFontName2.Enabled = True
            ' Font names differ across the selection, so the combo stays usable but shows no font.
            ComboFontName2.SelectedIndex = -1
        Else
            ComboFontName2.Enabled = True
            ' The merged value comes straight from the objects' RectFontName and is used as a list
            ' position. It must lie between 0 and the combo's item count minus one, or the
            ' ComboBox throws on assignment.
            ComboFontName2.SelectedIndex = tmpFormatInfo.RectFontNameIndex
        End If
        'フォントサイズ
        If tmpFormatInfo.RectFontSize = InitSetting Then
            ComboFontSize2.Enabled = False
            ComboFontSize2.SelectedIndex = -1
        ElseIf tmpFormatInfo.RectFontSize = InValidSetting Then
            ComboFontSize2.Enabled = True
            ComboFontSize2.SelectedIndex = -1
        Else
            ComboFontSize2.Enabled = True
            ' RectFontSize is not used directly as a position; retFontListIndex maps it to the
            ' index to select in the size list.
            ComboFontSize2.SelectedIndex = cDrawPicture.retFontListIndex(tmpFormatInfo.RectFontSize)
        End If

        '文字付き黒板の時に、下線ボタンを消す0
        If cDrawPicture.GetUbound(SelectedObjectClass, 1) >= 0 Then
            ' Applies only when exactly one object is selected (upper bound 0) and its kind code
            ' in row 0 equals 2. Underline is then forced off and disabled, whatever was merged
            ' above. The outer check guarantees that column 0 exists.
            If cDrawPicture.GetUbound(SelectedObjectClass, 1) = 0 And SelectedObjectClass(0, 0) = 2 Then
                下線ToolStripButton2.Checked = False
                下線ToolStripButton2.Enabled = False
            End If
        End If

        FlagCombo = False
        Call SetPicAllAlignButton()
    End Sub
    ''' <summary>
    ''' Merges the text formatting of the selection into tmpFormatInfo. With FlagInitialize False
    ''' the existing contents are kept and merged further, so a caller can carry in values from an
    ''' earlier pass.
    ''' </summary>
    Private Sub SetSelectedObjectFontAttri(ByRef tmpFormatInfo As FormatInfoEX, _
                                           Optional ByVal FlagInitialize As Boolean = True)
        ' j stays 0 for the whole loop and is always the first index passed to
        ' GetSelectedObjectClass.
        Dim i, j As Integer

        'カウントは0から
        j = 0

        ' Any exception from InitProc is swallowed, and the loop then merges into whatever the
        ' structure already held.
        Try
            If FlagInitialize = True Then Call InitProc(tmpFormatInfo)
        Catch
        End Try

        Dim SelectObjNum As EnumObjectSelect
        Dim InstanceFrm As Object
        ' Each column i of SelectedObjectClass stands for one selected object, and row 0 holds its
        ' kind. When GetUbound gives a value below 0, the body never runs.
        For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1) Step 1
            Try
                SelectObjNum = SelectedObjectClass(0, i)
                ' Any failure while reading or using one object falls into the Catch. That object
                ' is dropped, the loop moves on, and the fields merged so far are kept.
                InstanceFrm = GetSelectedObjectClass(j, i)

                '3.0.6.24輪郭を消そうとしたら消せない
                If InstanceFrm IsNot Nothing Then

                    '訂正3.0.6.24領域0なら取得しない
                    If InstanceFrm.FlagBKBoard Then
                        ' Objects with FlagBKBoard set add nothing to the summary.
                        InstanceFrm = Nothing
                        Continue For
                    End If

                    Select Case SelectObjNum
                        ' Text boxes and line balloons always contribute every text attribute,
                        ' including underline and both alignments.
                        Case EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox, _
                             EnumObjectSelect.mm_LineBalloon

                            Call SetFontAttri(InstanceFrm, tmpFormatInfo)

                        Case EnumObjectSelect.mm_Ellipse, EnumObjectSelect.mm_Rect, _
                        EnumObjectSelect.mm_Brackets, EnumObjectSelect.mm_CurlyBrace, _
                        EnumObjectSelect.mm_LeftBracket
                            ' Shapes contribute text attributes only while their text box is
                            ' shown; otherwise this summary skips them entirely.
                            If InstanceFrm.FlagTextBoxShow Then
                                Call SetFontAttri(InstanceFrm, tmpFormatInfo)
                            End If

                        Case EnumObjectSelect.mm_Lead
                            Call SetFontAttri(InstanceFrm, tmpFormatInfo)
                            ' After merging, alignment and underline are reset to InitSetting,
                            ' meaning "no value yet". Example: the selection [Lead, left-aligned
                            ' text box] ends with RectAlignH left, so the alignment buttons are
                            ' enabled with left checked. The selection [centered text box, Lead]
                            ' ends with InitSetting, so those buttons are disabled. The selection
                            ' order therefore changes the result.
                            tmpFormatInfo.RectAlignH = InitSetting
                            tmpFormatInfo.RectAlignV = InitSetting
                            tmpFormatInfo.RectULineIndex = InitSetting
                        Case EnumObjectSelect.mm_Arrow
                            'グループ化されていない場合は寸法のフォント属性は除外する
                            If InstanceFrm.FlagMeasured Then
                                If InstanceFrm.FlagGrouped Then
                                    Dim tmpMeasure As cMeasure
                                    ' The measurement record is looked up in colMeasure(0), keyed
                                    ' by the arrow's MeasureObjNum as a string. If no record comes
                                    ' back the arrow adds nothing, and an exception from the
                                    ' lookup goes to the Catch.
                                    tmpMeasure = colMeasure(0).Item(InstanceFrm.MeasureObjNum.ToString())
                                    If tmpMeasure IsNot Nothing Then
                                        ' Color, name, size and bold come from the measurement
                                        ' record. Underline and alignment are not merged and are
                                        ' reset to InitSetting, as for leads.
                                        Call SetFontColor(tmpMeasure, tmpFormatInfo)
                                        Call SetFontName(tmpMeasure, tmpFormatInfo)
                                        Call SetFontSize(tmpMeasure, tmpFormatInfo)
                                        Call SetFontBold(tmpMeasure, tmpFormatInfo)
                                        tmpFormatInfo.RectAlignH = InitSetting
                                        tmpFormatInfo.RectAlignV = InitSetting
                                        tmpFormatInfo.RectULineIndex = InitSetting
                                        tmpMeasure = Nothing
                                    End If
                                Else
                                    ' An ungrouped measured arrow supplies the same four text
                                    ' attributes from itself instead of from a measurement record.
                                    Call SetFontColor(InstanceFrm, tmpFormatInfo)
                                    Call SetFontName(InstanceFrm, tmpFormatInfo)
                                    Call SetFontSize(InstanceFrm, tmpFormatInfo)
                                    Call SetFontBold(InstanceFrm, tmpFormatInfo)
                                    tmpFormatInfo.RectAlignH = InitSetting
                                    tmpFormatInfo.RectAlignV = InitSetting
                                    tmpFormatInfo.RectULineIndex = InitSetting
                                End If
                            End If
                        Case Else
                    End Select

                    InstanceFrm = Nothing

                End If
            Catch
                InstanceFrm = Nothing
            End Try
        Next i
    End Sub
    ''' <summary>
    ''' Counterpart of SetSelectedObjectFontAttri for fill, line and pole formatting. It uses the
    ''' same loop, the same FlagBKBoard skip and the same swallow-and-continue handling of failing
    ''' objects.
    ''' </summary>
    Private Sub SetSelectedObjectRectAttri(ByRef tmpFormatInfo As FormatInfoEX, _
                                           Optional ByVal FlagInitialize As Boolean = True)
        Dim i, j As Integer

        'カウントは0から
        j = 0

        Try
            If FlagInitialize = True Then Call InitProc(tmpFormatInfo)
        Catch
        End Try

        Dim SelectObjNum As EnumObjectSelect
        Dim InstanceFrm As Object
        For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1) Step 1
            Try
                SelectObjNum = SelectedObjectClass(0, i)
                InstanceFrm = GetSelectedObjectClass(j, i)

                '3.0.6.24輪郭を消そうとしたら消せない
                If InstanceFrm IsNot Nothing Then

                    '訂正3.0.6.24領域0なら取得しない
                    If InstanceFrm.FlagBKBoard Then
                        InstanceFrm = Nothing
                        Continue For
                    End If

                    Select Case SelectObjNum
                        ' Text boxes, balloons, leads, shapes and polygons all go through
                        ' SetRectAttri, which adds back color on top of the three line attributes.
                        Case EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox, _
                            EnumObjectSelect.mm_LineBalloon, EnumObjectSelect.mm_Lead

                            Call SetRectAttri(InstanceFrm, tmpFormatInfo)

                        Case EnumObjectSelect.mm_Ellipse, EnumObjectSelect.mm_Rect, _
                             EnumObjectSelect.mm_Brackets, EnumObjectSelect.mm_CurlyBrace, _
                             EnumObjectSelect.mm_LeftBracket
                            Call SetRectAttri(InstanceFrm, tmpFormatInfo)

                        Case EnumObjectSelect.mm_Polygon
                            Call SetRectAttri(InstanceFrm, tmpFormatInfo)
                        ' Lines, arrows, clipped pictures, poles and added lines contribute line
                        ' color, weight and pen style but no back color, apart from the arrow case
                        ' below.
                        Case EnumObjectSelect.mm_Line, EnumObjectSelect.mm_Arrow, _
                             EnumObjectSelect.mm_ClipPic, EnumObjectSelect.mm_Pole, EnumObjectSelect.mm_AddLine
                            Call SetLineAttri(InstanceFrm, tmpFormatInfo)
                            If SelectObjNum = EnumObjectSelect.mm_Pole Then
                                ' Poles also merge their four pole-specific fields. The CType
                                ' needs the object to really be a cPole; if the cast fails, the
                                ' Catch skips the rest of this object, while its line attributes
                                ' already merged stay.
                                Call SetPoleAttri(CType(InstanceFrm, cPole), tmpFormatInfo)
                            ElseIf SelectObjNum = EnumObjectSelect.mm_Arrow Then
                                '3.0.6.26 寸法線の時に寸法グループ設定がされていない場合があるため
                                If InstanceFrm.FlagMeasured Then
                                    If InstanceFrm.FlagGrouped Then
                                        Dim tmpMeasure As cMeasure
                                        tmpMeasure = colMeasure(0).Item(InstanceFrm.MeasureObjNum.ToString())
                                        If tmpMeasure IsNot Nothing Then
                                            If tmpFormatInfo.BackColorIndex = InitSetting Then
                                                ' Worked merge: a first grouped measured arrow with
                                                ' BackColorIndex 3 sets the field to 3, and a second
                                                ' with 3 keeps it. A third with 5 turns it into
                                                ' InValidSetting, after which no later object can
                                                ' change it.
                                                tmpFormatInfo.BackColorIndex = tmpMeasure.BackColorIndex
                                            ElseIf tmpFormatInfo.BackColorIndex <> InValidSetting Then
                                                If tmpFormatInfo.BackColorIndex <> tmpMeasure.BackColorIndex Then tmpFormatInfo.BackColorIndex = InValidSetting
                                            End If
                                            tmpMeasure = Nothing
                                        End If
                                    Else
                                        If tmpFormatInfo.BackColorIndex = InitSetting Then
                                            tmpFormatInfo.BackColorIndex = InstanceFrm.BackColorIndex
                                        ElseIf tmpFormatInfo.BackColorIndex <> InValidSetting Then
                                            If tmpFormatInfo.BackColorIndex <> InstanceFrm.BackColorIndex Then tmpFormatInfo.BackColorIndex = InValidSetting
                                        End If
                                    End If
                                End If
                            End If
                        Case Else
                    End Select
                End If

                InstanceFrm = Nothing

            Catch
                InstanceFrm = Nothing
            End Try
        Next i
    End Sub
    ''' <summary>
    ''' Resets every field of the summary to InitSetting, the "no value yet" marker that each Set*
    ''' helper replaces with the first object's value.
    ''' </summary>
    Private Sub InitProc(ByRef tmpFormatInfo As FormatInfoEX)

        tmpFormatInfo.RectAlignH = InitSetting
        tmpFormatInfo.RectAlignV = InitSetting
        tmpFormatInfo.RectULineIndex = InitSetting
        tmpFormatInfo.RectFontBoldIndex = InitSetting
        tmpFormatInfo.RectFontNameIndex = InitSetting
        tmpFormatInfo.RectFontSize = InitSetting
        tmpFormatInfo.BackColorIndex = InitSetting
        tmpFormatInfo.LineColorIndex = InitSetting
        tmpFormatInfo.RectFontColorIndex = InitSetting
        tmpFormatInfo.LineWeightIndex = InitSetting
        tmpFormatInfo.PenStyle = InitSetting
        tmpFormatInfo.PoleBackColorIndex = InitSetting
        tmpFormatInfo.PoleForeColorIndex = InitSetting
        tmpFormatInfo.PoleWidth = InitSetting
        tmpFormatInfo.PoleInterval = InitSetting

    End Sub

    ''' <summary>
    ''' Merges back color, line color, line weight and pen style. Each field is merged
    ''' independently, so the call order does not change the result.
    ''' </summary>
    Private Sub SetRectAttri(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEX)

        Call SetBackColor(objClass, tmpFormatInfo)

        '線色―――――ーーー
        Call SetLineColor(objClass, tmpFormatInfo)

        '線幅―――――ーーー
        Call SetLineWeight(objClass, tmpFormatInfo)

        '線の種類-------
        Call SetPenStyle(objClass, tmpFormatInfo)

    End Sub
    ''' <summary>
    ''' Same as SetRectAttri without back color, for objects that have no fill.
    ''' </summary>
    Private Sub SetLineAttri(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEX)


        '線色―――――ーーー
        Call SetLineColor(objClass, tmpFormatInfo)

        '線幅―――――ーーー
        Call SetLineWeight(objClass, tmpFormatInfo)

        '線の種類-------
        Call SetPenStyle(objClass, tmpFormatInfo)

    End Sub
    ''' <summary>
    ''' Merges the four pole fields with the same first-value-then-mixed rule. The parameter is
    ''' typed cPole, so these property reads are bound at compile time, unlike in the Object-typed
    ''' helpers.
    ''' </summary>
    Private Sub SetPoleAttri(ByVal objClass As cPole, ByRef tmpFormatInfo As FormatInfoEX)

        'ポール背景色-----
        If tmpFormatInfo.PoleBackColorIndex = InitSetting Then
            tmpFormatInfo.PoleBackColorIndex = objClass.PoleBackColorIndex
        ElseIf tmpFormatInfo.PoleBackColorIndex <> InValidSetting Then
            If tmpFormatInfo.PoleBackColorIndex <> objClass.PoleBackColorIndex Then tmpFormatInfo.PoleBackColorIndex = InValidSetting
        End If

        'ポール前景色-----
        If tmpFormatInfo.PoleForeColorIndex = InitSetting Then
            tmpFormatInfo.PoleForeColorIndex = objClass.PoleForeColorIndex
        ElseIf tmpFormatInfo.PoleForeColorIndex <> InValidSetting Then
            If tmpFormatInfo.PoleForeColorIndex <> objClass.PoleForeColorIndex Then tmpFormatInfo.PoleForeColorIndex = InValidSetting
        End If

        'ポール間隔
        If tmpFormatInfo.PoleInterval = InitSetting Then
            tmpFormatInfo.PoleInterval = objClass.PoleInterval
        ElseIf tmpFormatInfo.PoleInterval <> InValidSetting Then
            If tmpFormatInfo.PoleInterval <> objClass.PoleInterval Then tmpFormatInfo.PoleInterval = InValidSetting
        End If

        'ポール幅
        If tmpFormatInfo.PoleWidth = InitSetting Then
            tmpFormatInfo.PoleWidth = objClass.PoleWidth
        ElseIf tmpFormatInfo.PoleWidth <> InValidSetting Then
            If tmpFormatInfo.PoleWidth <> objClass.PoleWidth Then tmpFormatInfo.PoleWidth = InValidSetting
        End If

    End Sub
    ''' <summary>
    ''' objClass is Object and Option Strict is Off, so BackColorIndex is resolved at run time. An
    ''' object without that member raises an exception, which the Catch in the calling loop absorbs.
    ''' </summary>
    Private Sub SetBackColor(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEX)

        '色化――――ーーー
        If tmpFormatInfo.BackColorIndex = InitSetting Then
            ' First contributing object: its value is copied in as the summary value.
            tmpFormatInfo.BackColorIndex = objClass.BackColorIndex
        ElseIf tmpFormatInfo.BackColorIndex <> InValidSetting Then
            ' Once a field is InValidSetting it is never compared again, so a mixed result sticks
            ' for the rest of the loop.
            If tmpFormatInfo.BackColorIndex <> objClass.BackColorIndex Then tmpFormatInfo.BackColorIndex = InValidSetting
        End If

    End Sub
    ''' <summary>
    ''' Same rule as SetBackColor, applied to LineColorIndex.
    ''' </summary>
    Private Sub SetLineColor(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEX)

        '色化――――ーーー
        If tmpFormatInfo.LineColorIndex = InitSetting Then
            tmpFormatInfo.LineColorIndex = objClass.LineColorIndex
        ElseIf tmpFormatInfo.LineColorIndex <> InValidSetting Then
            If tmpFormatInfo.LineColorIndex <> objClass.LineColorIndex Then tmpFormatInfo.LineColorIndex = InValidSetting
        End If

    End Sub
    ''' <summary>
    ''' Same rule, applied to LineWeightIndex.
    ''' </summary>
    Private Sub SetLineWeight(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEX)

        If tmpFormatInfo.LineWeightIndex = InitSetting Then
            tmpFormatInfo.LineWeightIndex = objClass.LineWeightIndex
        ElseIf tmpFormatInfo.LineWeightIndex <> InValidSetting Then
            If tmpFormatInfo.LineWeightIndex <> objClass.LineWeightIndex Then tmpFormatInfo.LineWeightIndex = InValidSetting
        End If

    End Sub
    ''' <summary>
    ''' Same rule, applied to PenStyle.
    ''' </summary>
    Private Sub SetPenStyle(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEX)

        If tmpFormatInfo.PenStyle = InitSetting Then
            tmpFormatInfo.PenStyle = objClass.PenStyle
        ElseIf tmpFormatInfo.PenStyle <> InValidSetting Then
            If tmpFormatInfo.PenStyle <> objClass.PenStyle Then tmpFormatInfo.PenStyle = InValidSetting
        End If

    End Sub

    ''' <summary>
    ''' Merges seven text attributes, one helper each. The lead and arrow cases that need only some
    ''' of them either call helpers directly or reset fields afterwards.
    ''' </summary>
    Private Sub SetFontAttri(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEX)
        '文字列色-------
        Call SetFontColor(objClass, tmpFormatInfo)

        '文字列フォント
        Call SetFontName(objClass, tmpFormatInfo)

        '文字列サイズ
        Call SetFontSize(objClass, tmpFormatInfo)

        '文字列下線
        Call SetFontULine(objClass, tmpFormatInfo)

        '文字列太文字
        Call SetFontBold(objClass, tmpFormatInfo)

        '水平整列
        Call SetAlignH(objClass, tmpFormatInfo)

        '垂直整列
        Call SetAlignV(objClass, tmpFormatInfo)

    End Sub
    ''' <summary>
    ''' Same rule for font color, read from the object's RectFontColorIndex.
    ''' </summary>
    Private Sub SetFontColor(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEX)
        '文字列色-------
        If tmpFormatInfo.RectFontColorIndex = InitSetting Then
            tmpFormatInfo.RectFontColorIndex = objClass.RectFontColorIndex
        ElseIf tmpFormatInfo.RectFontColorIndex <> InValidSetting Then
            If tmpFormatInfo.RectFontColorIndex <> objClass.RectFontColorIndex Then tmpFormatInfo.RectFontColorIndex = InValidSetting
        End If

    End Sub
    ''' <summary>
    ''' The object's RectFontName is stored in RectFontNameIndex and later used as the font combo's
    ''' SelectedIndex, so equality here compares whatever RectFontName holds.
    ''' </summary>
    Private Sub SetFontName(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEX)

        '文字列フォント
        If tmpFormatInfo.RectFontNameIndex = InitSetting Then
            tmpFormatInfo.RectFontNameIndex = objClass.RectFontName
        ElseIf tmpFormatInfo.RectFontNameIndex <> InValidSetting Then
            If tmpFormatInfo.RectFontNameIndex <> objClass.RectFontName Then tmpFormatInfo.RectFontNameIndex = InValidSetting
        End If

    End Sub
    ''' <summary>
    ''' Merged as the raw value; ToolBarFormatButtonsEnabledChange converts it to a list position
    ''' with retFontListIndex.
    ''' </summary>
    Private Sub SetFontSize(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEX)

        '文字列サイズ
        If tmpFormatInfo.RectFontSize = InitSetting Then
            tmpFormatInfo.RectFontSize = objClass.RectFontSize
        ElseIf tmpFormatInfo.RectFontSize <> InValidSetting Then
            If tmpFormatInfo.RectFontSize <> objClass.RectFontSize Then tmpFormatInfo.RectFontSize = InValidSetting
        End If

    End Sub
    ''' <summary>
    ''' Reads the object's RectULine into RectULineIndex. ToolBarFormatButtonsEnabledChange treats
    ''' any nonzero merged value as underlined.
    ''' </summary>
    Private Sub SetFontULine(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEX)

        If tmpFormatInfo.RectULineIndex = InitSetting Then
            tmpFormatInfo.RectULineIndex = objClass.RectULine
        ElseIf tmpFormatInfo.RectULineIndex <> InValidSetting Then
            If tmpFormatInfo.RectULineIndex <> objClass.RectULine Then tmpFormatInfo.RectULineIndex = InValidSetting
        End If

    End Sub

End Class
End Namespace

' Merges the text, arrow, orientation and alpha-blend attributes of several selected drawing
' objects into one set of em* fields. The Set* routines are called once for each object, and each
' field follows the same pattern. It starts at InitSetting, takes the first object's value, and
' becomes InValidSetting as soon as a later object differs, so a value survives only when every
' object visited agrees. EndProc runs after that pass and marks untouched fields InValidSetting.
' Small helpers reverse-look-up TabMap, test whether the selection is only ellipses, and switch
' the alpha controls from CheckAlpha.
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Public Class frmObjectFormat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its Checked state drives NumericUpDownEnabledChange, which enables or disables the
    ''' alpha-blend percent controls as one group.
    ''' </summary>
    Friend WithEvents CheckAlpha As System.Windows.Forms.CheckBox

    '次のコードを使用して、各パラメータのインデックス変数の内部アクセスエリア(0は使用不可)を宣言
    ''Propertyタブコントロールの各コントロール配置番号を示すマップデーター

    ''アルファブレントフラグ("TRUE" or "FALSE")セットサブルーチン
    Private Sub SetFlagAlphaBlend(ByVal objClass As Object)
        ' The Boolean flag is reduced to 1 or 0 so it can share the integer sentinel scheme with
        ' the other em* fields.
        Dim bEX As Integer
        ' objClass is late bound, so each object passed here must expose FlagAlphaBlend and
        ' AlphaBlendPercent, or the member lookup fails at run time.
        If objClass.FlagAlphaBlend Then
            bEX = 1
        Else
            bEX = 0
        End If
        ' Example: flags True, True, False on three objects give 1, then stay 1, then become
        ' InValidSetting, and no later match can restore them.
        If emFlagAlphaBlendIndex = InitSetting Then
            emFlagAlphaBlendIndex = bEX
        ElseIf emFlagAlphaBlendIndex = InValidSetting Then
            ''すでに設定の相違を検出済みのとき何もしない。
        ElseIf emFlagAlphaBlendIndex <> bEX Then
            emFlagAlphaBlendIndex = InValidSetting
        End If
        ''透過度
        If emAlphaBlendPercent = InitSetting Then
            emAlphaBlendPercent = objClass.AlphaBlendPercent
        ElseIf emAlphaBlendPercent = InValidSetting Then
            ''すでに設定の相違を検出済みのとき何もしない。
        ElseIf emAlphaBlendPercent <> objClass.AlphaBlendPercent Then
            emAlphaBlendPercent = InValidSetting
        End If
    End Sub
    ''テキスト属性セットサブルーチン
    Private Sub SetFontAttri(ByVal objClass As Object)
        ''文字色パレット番号セット
        SetFontColor(objClass)

        '使用するフォントリストインデックスセット
        SetFontName(objClass)

        ''文字サイズリストインデックスセット
        SetFontSize(objClass)

        ''下線(アンダーライン)
        SetFontULine(objClass)

        ''太字
        SetFontBold(objClass)

        ''水平アライメント
        SetAlignH(objClass)

        ''垂直アライメント
        SetAlignV(objClass)

        ''Auto Size
        SetAutoSize(objClass)

    End Sub
    ''Orientation(方向)セットサブルーチン
    Private Sub SetOrientationAttri(ByVal objClass As Object)
        ' Orientation values are stored and compared as the objects return them, with no
        ' conversion.
        If emOrientation = InitSetting Then
            emOrientation = objClass.Orientation
        ElseIf emOrientation = InValidSetting Then
            ''すでに設定の相違を検出済みのとき何もしない。
        ElseIf emOrientation <> objClass.Orientation Then
            emOrientation = InValidSetting
        End If
    End Sub
    ''文字色パレット番号(emFontColorIndex)セットサブルーチン
    Private Sub SetFontColor(ByVal objClass As Object)
        If emFontColorIndex = InitSetting Then
            emFontColorIndex = objClass.RectFontColorIndex
        ElseIf emFontColorIndex = InValidSetting Then
            ''すでに設定の相違を検出済みのとき何もしない。
        ElseIf emFontColorIndex <> objClass.RectFontColorIndex Then
            emFontColorIndex = InValidSetting
        End If
    End Sub
    ''使用するフォントリストインデックス(emFontNameIndex)セットサブルーチン
    Private Sub SetFontName(ByVal objClass As Object)
        If emFontNameIndex = InitSetting Then
            emFontNameIndex = objClass.RectFontName
        ElseIf emFontNameIndex = InValidSetting Then
            ''すでに設定の相違を検出済みのとき何もしない。
        ElseIf emFontNameIndex <> objClass.RectFontName Then
            emFontNameIndex = InValidSetting
        End If
    End Sub
    ''文字サイズリストインデックス(emFontSizeIndex)セットサブルーチン
    Private Sub SetFontSize(ByVal objClass As Object)
        If emFontSizeIndex = InitSetting Then
            ' The size is converted to a font list position before storing, so two sizes that
            ' retFontListIndex maps to the same position count as equal.
            emFontSizeIndex = cDrawPicture.retFontListIndex(objClass.RectFontSize)
        ElseIf emFontSizeIndex = InValidSetting Then
            ''すでに設定の相違を検出済みのとき何もしない。
        ElseIf emFontSizeIndex <> cDrawPicture.retFontListIndex(objClass.RectFontSize) Then
            emFontSizeIndex = InValidSetting
        End If
    End Sub
    ''下線(アンダーライン)(emULineIndex)セットサブルーチン
    Private Sub SetFontULine(ByVal objClass As Object)
        Dim bEX As Integer
        ' RectULine is folded to 1 or 0 in the same way as the alpha flag, so underline agreement
        ' is tracked per object like any other index.
        If objClass.RectULine Then
            bEX = 1
        Else
            bEX = 0
        End If
        If emULineIndex = InitSetting Then
            emULineIndex = bEX
        ElseIf emULineIndex = InValidSetting Then
            ''すでに設定の相違を検出済みのとき何もしない。
        ElseIf emULineIndex <> bEX Then
            emULineIndex = InValidSetting
        End If
    End Sub
    ''太字(emFontBoldIndex)セットサブルーチン
    Private Sub SetFontBold(ByVal objClass As Object)
        Dim bEX As Integer
        ' Bold follows the same 1/0 folding; objects that are all non-bold leave emFontBoldIndex
        ' at 0 rather than invalid.
        If objClass.RectFontBold Then
            bEX = 1
        Else
            bEX = 0
        End If
        If emFontBoldIndex = InitSetting Then
            emFontBoldIndex = bEX
        ElseIf emFontBoldIndex = InValidSetting Then
            ''すでに設定の相違を検出済みのとき何もしない。
        ElseIf emFontBoldIndex <> bEX Then
            emFontBoldIndex = InValidSetting
        End If
    End Sub
    ''アライメント水平セットサブルーチン
    Private Sub SetAlignH(ByVal objClass As Object)
        If emAlignHIndex = InitSetting Then
            emAlignHIndex = objClass.RectAlignH
        ElseIf emAlignHIndex = InValidSetting Then
            ''すでに設定の相違を検出済みのとき何もしない。
        ElseIf emAlignHIndex <> objClass.RectAlignH Then
            emAlignHIndex = InValidSetting
        End If
    End Sub
    ''アライメント垂直セットサブルーチン
    Private Sub SetAlignV(ByVal objClass As Object)
        If emAlignVIndex = InitSetting Then
            emAlignVIndex = objClass.RectAlignV
        ElseIf emAlignVIndex = InValidSetting Then
            ''すでに設定の相違を検出済みのとき何もしない。
        ElseIf emAlignVIndex <> objClass.RectAlignV Then
            emAlignVIndex = InValidSetting
        End If
    End Sub
    ''Auto Size (emAutoSizeIndex) セットサブルーチン
    Private Sub SetAutoSize(ByVal objClass As Object)
        Dim bEX As Integer
        ' AutoSize uses the same 1/0 folding before merging into emAutoSizeIndex.
        If objClass.AutoSize Then
            bEX = 1
        Else
            bEX = 0
        End If
        If emAutoSizeIndex = InitSetting Then
            emAutoSizeIndex = bEX
        ElseIf emAutoSizeIndex = InValidSetting Then
            ''すでに設定の相違を検出済みのとき何もしない。
        ElseIf emAutoSizeIndex <> bEX Then
            emAutoSizeIndex = InValidSetting
        End If
    End Sub
    ''矢印属性セットサブルーチン
    Private Sub SetArrowAttri(ByVal objClass As Object)

        ''始点矢印の形状
        SetBeginArrowHeadStyle(objClass)
        ''始点矢印の大きさ
        SetBeginArrowHeadSize(objClass)

        ''終点矢印の形状
        SetEndArrowHeadStyle(objClass)
        ''終点矢印の大きさ
        SetEndArrowHeadSize(objClass)

    End Sub
    ''始点矢印の形状 (emBeginArrowHeadStyle)セットサブルーチン
    Private Sub SetBeginArrowHeadStyle(ByVal objClass As Object)
        ' Begin and end arrowheads are merged independently, so matching begin styles stay valid
        ' even when end styles differ.
        If emBeginArrowHeadStyle = InitSetting Then
            emBeginArrowHeadStyle = objClass.BeginArrowHeadStyle
        ElseIf emBeginArrowHeadStyle = InValidSetting Then
            ''すでに設定の相違を検出済みのとき何もしない。
        ElseIf emBeginArrowHeadStyle <> objClass.BeginArrowHeadStyle Then
            emBeginArrowHeadStyle = InValidSetting
        End If
    End Sub
    ''始点矢印の大きさ (emBeginArrowHeadSize)セットサブルーチン
    Private Sub SetBeginArrowHeadSize(ByVal objClass As Object)
        ' Size is merged apart from style, so two arrows of different styles but equal size keep
        ' emBeginArrowHeadSize.
        If emBeginArrowHeadSize = InitSetting Then
            emBeginArrowHeadSize = objClass.BeginArrowHeadSize
        ElseIf emBeginArrowHeadSize = InValidSetting Then
            ''すでに設定の相違を検出済みのとき何もしない。
        ElseIf emBeginArrowHeadSize <> objClass.BeginArrowHeadSize Then
            emBeginArrowHeadSize = InValidSetting
        End If
    End Sub
    ''終点矢印の形状 (emEndArrowHeadStyle)セットサブルーチン
    Private Sub SetEndArrowHeadStyle(ByVal objClass As Object)
        If emEndArrowHeadStyle = InitSetting Then
            emEndArrowHeadStyle = objClass.EndArrowHeadStyle
        ElseIf emEndArrowHeadStyle = InValidSetting Then
            ''すでに設定の相違を検出済みのとき何もしない。
        ElseIf emEndArrowHeadStyle <> objClass.EndArrowHeadStyle Then
            emEndArrowHeadStyle = InValidSetting
        End If
    End Sub
    ''終点矢印の大きさ (emEndArrowHeadSize)セットサブルーチン
    Private Sub SetEndArrowHeadSize(ByVal objClass As Object)
        If emEndArrowHeadSize = InitSetting Then
            emEndArrowHeadSize = objClass.EndArrowHeadSize
        ElseIf emEndArrowHeadSize = InValidSetting Then
            ''すでに設定の相違を検出済みのとき何もしない。
        ElseIf emEndArrowHeadSize <> objClass.EndArrowHeadSize Then
            emEndArrowHeadSize = InValidSetting
        End If
    End Sub
    ''終端処理サブルーチン
    Private Sub EndProc()
        ' A field still at InitSetting here was never reached by a merge routine, for example when
        ' no selected object carried a back color. After this step each listed field holds either
        ' an agreed value or InValidSetting.
        If emBackColorIndex = InitSetting Then
            emBackColorIndex = InValidSetting
        End If
        If emLineColorIndex = InitSetting Then
            emLineColorIndex = InValidSetting
        End If
        If emLineWeightIndex = InitSetting Then
            emLineWeightIndex = InValidSetting
        End If
        If emPenStyle = InitSetting Then
            emPenStyle = InValidSetting
        End If
        ' Arrow fields are only left at InitSetting when SetArrowAttri was called for no object.
        If emBeginArrowHeadStyle = InitSetting Then
            emBeginArrowHeadStyle = InValidSetting
        End If
        If emBeginArrowHeadSize = InitSetting Then
            emBeginArrowHeadSize = InValidSetting
        End If
        If emEndArrowHeadStyle = InitSetting Then
            emEndArrowHeadStyle = InValidSetting
        End If
        If emEndArrowHeadSize = InitSetting Then
            emEndArrowHeadSize = InValidSetting
        End If
        ' The text fields are covered in the same way, for selections where SetFontAttri never
        ' ran.
        If emFontColorIndex = InitSetting Then
            emFontColorIndex = InValidSetting
        End If
        If emFontNameIndex = InitSetting Then
            emFontNameIndex = InValidSetting
        End If
        If emFontSizeIndex = InitSetting Then
            emFontSizeIndex = InValidSetting
        End If
        If emFontBoldIndex = InitSetting Then
            emFontBoldIndex = InValidSetting
        End If
        If emAlignHIndex = InitSetting Then
            emAlignHIndex = InValidSetting
        End If
        If emAlignVIndex = InitSetting Then
            emAlignVIndex = InValidSetting
        End If
        If emULineIndex = InitSetting Then
            emULineIndex = InValidSetting
        End If
    End Sub

    ''' <summary>
    ''' Reverse lookup that returns the position of the first TabMap entry equal to val; if TabMap
    ''' held 3, 0, 5, then val 5 gives 2. When nothing matches, the loop ends without Return and
    ''' Integer's default 0 is returned.
    ''' </summary>
    Private Function ArcTabMap(ByVal val As Integer) As Integer
        Dim i As Integer
        ' The bound from GetUbound is inclusive, so the last TabMap entry is checked too.
        For i = 0 To cDrawPicture.GetUbound(TabMap, 0)
            If val = TabMap(i) Then
                Return (i)
            End If
        Next
    End Function

    ''選択しているオブジェクトクラスがすべて楕円のとき "TRUE"
    ''異なるオブジェクトが含まれるとき"FALSE"を返す関数SelectedObjectClassIncludeOnlyEllipse()
    Private Function SelectedObjectClassIncludeOnlyEllipse() As Boolean
        ' Row 0 of SelectedObjectClass holds each selected object's type, read along the second
        ' dimension.
        Dim OBJTypeT As mObjectCommon.EnumObjectSelect
        Dim i As Integer
        Dim SelectedIndex As Integer
        ''m_GetSelectedIndex()マクロ関数でグローバル配列SelectedObjectClass()の第２インデックスを返す
        SelectedIndex = m_GetSelectedIndex()
        Dim TypeCount As Integer = 0
        ' The first entry that is not an ellipse ends the search with False; later entries are not
        ' looked at.
        For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            OBJTypeT = CType(SelectedObjectClass(0, i), EnumObjectSelect)
            '''オブジェクトタイプで場合分け
            Select Case OBJTypeT
                Case EnumObjectSelect.mm_Ellipse
                    TypeCount = TypeCount + 1
                Case Else
                    Return (False)
            End Select
        Next i
        ' TypeCount only separates an all-ellipse selection from an empty one: with no entries the
        ' loop never runs and the function falls through to Boolean's default False.
        If TypeCount >= 1 Then
            Return (True)
        End If
    End Function

    Private Sub NumericUpDownEnabledChange()
        ' The percent box, its two labels and the track bar are switched together so they always
        ' match CheckAlpha.
        If CheckAlpha.Checked Then
            NumericUpDown1.Enabled = True
            Label82.Enabled = True
            Label83.Enabled = True
            TrackBar1.Enabled = True
        Else
            NumericUpDown1.Enabled = False
            Label82.Enabled = False
            Label83.Enabled = False
            TrackBar1.Enabled = False
        End If
    End Sub

End Class
End Namespace

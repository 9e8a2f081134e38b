' Applies the format choices held in the form's em fields to the selected drawing objects as a
' trial, then redraws the auto-shape layer so the result can be seen. TempAlphaBlendRefresh walks
' the selection table and keeps or skips each object depending on whether the auto-shape drawing
' screen is open. On each object it keeps, it writes background colour, transparency, line colour,
' pen style and line weight. It then sets emFlagAlphaBlendRefreshDirty and calls DrawAutoShape.
' OrgObjectInfo mirrors those same properties.
Namespace FreePhotomasterPro.NET


Partial Public Class frmObjectFormat
    Inherits System.Windows.Forms.Form

#Region "メンバー定数宣言"
    '「非選択」「対象外」「初期値」を表す定数
#End Region

#Region "メンバー変数宣言"
    '色種インデックス(-1:非塗り潰し)
    '罫線色インデックス(-1:非線_mm_PS_NULL)
    '罫線幅インデックス
    '選択オブジェクトの罫線種
    '背景色の透明化(Opaque)フラグ
    '背景色の不透明度を示す数値(0-100[%])
    '直前復帰用オブジェクトプロバティー情報の再チェック
#End Region

#Region "メンバー型宣言"
    'ブラシ選択の種類
    Private Enum EnumBrushSelect As Integer
        mm_BrushColor = 0
        mm_LineColor = 1
        mm_FontColor = 2
        mm_PoleLineColor = 3
        mm_PoleBackColor = 4
        mm_PoleForeColor = 5
    End Enum

    '元のオブジェクト情報
    Private Structure OrgObjectInfo
        ''' <summary>
        ''' The fields hold a selection entry (type and number) plus every property
        ''' TempAlphaBlendRefresh may overwrite, which is enough to keep an object's values before
        ''' they change.
        ''' </summary>
        Public tmpSelectedObjectClass As mObjectCommon.EnumObjectSelect
        Public ObjNum As Integer
        Public BackColorIndex As Integer
        Public LineColorIndex As Integer
        Public LineWeightIndex As Integer
        Public PenStyle As mObjectCommon.cPenStyle
        Public FlagAlphaBlend As Boolean
        Public AlphaBlendPercent As Single
    End Structure
#End Region

#Region "（様々な）枠線の太さと色を変更したのち、一時的に背景色の不透明度のみを最大にして再描画する"
    ''' <summary>
    ''' オブジェクト選択後、枠線の太さと色、不透明度を試しに選択にしてみて、オブジェクトを一時的に再表示する
    '''  TIPS マウスのイベントではリアルタイムな一時再描画ができないので、このコマンドを実行して疑似的に再描画させる
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TempAlphaBlendRefresh()
        ' 一時作業実行
        Dim i As Integer
        Dim mSelectIndex As Integer, mPicBox As cClipPic

        ' This index is passed to GetSelectedObjectClass for every entry, so all objects in the
        ' loop come from the same selection set.
        mSelectIndex = mObjectCommon.m_GetSelectedIndex()

        'このタイミングで、オートシェイプ描画画面の有無を確認
        Dim mtmpFlagScrnShown As Boolean = mObjectCommon.IsfrmBKBoardAutoShapeDrawShown()


        'TIPS:ｵｰﾄｼｪｲﾌﾟの枠線種変更を行う場合
        mPicBox = mObjectCommon.GetBKBoardObject(-1)

        ' 選択されたコレクション内の各オブジェクトを描画
        For i = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            ' SelectedObjectClass is a two-row table with one column per selected object: row 0
            ' holds the type and row 1 the number, which is why the loop bound reads dimension 1.
            Dim mType As mObjectCommon.EnumObjectSelect = mObjectCommon.SelectedObjectClass(0, i)
            Dim mNum As Integer = mObjectCommon.SelectedObjectClass(1, i)
            ' objCol is typed Object, so FlagBKBoard and the property writes below are late-bound
            ' and resolved at run time.
            Dim objCol As Object = mObjectCommon.GetSelectedObjectClass(mSelectIndex, i)

            If objCol Is Nothing Then Continue For

            ' With the auto-shape screen closed, only non-auto-shape objects change. With it open,
            ' only auto-shape objects not yet registered in mPicBox's member list change, and
            ' everything else is skipped.
            If mtmpFlagScrnShown = False Then
                'オートシェイプ画面未表示

                'オートシェイプの場合は、除外
                If objCol.FlagBKBoard Then
                    objCol = Nothing
                    Continue For
                End If
            Else
                'オートシェイプ画面表示

                'オートシェイプの場合には、別にチェック
                If objCol.FlagBKBoard Then
                    If mObjectCommon.IsReggedBKBoardObjectMember(mPicBox, mType, mNum) Then
                        '現在、オートシェイプ描画可能なオブジェクト一覧に入っている場合は、除外
                        objCol = Nothing
                        Continue For

                    End If
                Else
                    'オートシェイプ画面表示中はオートシェイプ対象外のオブジェクトは一切表示しない
                    objCol = Nothing
                    Continue For

                End If
            End If

            '有効なオブジェクトなので再描画
            With objCol

                ' Only polygons, ellipses, rectangles, line balloons and vertical or horizontal
                ' text boxes are changed; other selected types pass through untouched.
                If mType = mObjectCommon.EnumObjectSelect.mm_Polygon Or mType = mObjectCommon.EnumObjectSelect.mm_Ellipse Or _
                   mType = mObjectCommon.EnumObjectSelect.mm_Rect Or mType = mObjectCommon.EnumObjectSelect.mm_LineBalloon Or _
                   mType = mObjectCommon.EnumObjectSelect.mm_TateTextBox Or mType = mObjectCommon.EnumObjectSelect.mm_YokoTextBox Then
                    '図形ｵﾌﾞｼﾞｪｸﾄ,ﾌｷﾀﾞｼｵﾌﾞｼﾞｪｸﾄの処理
                    If emBackColorIndex = -1000 Or emBackColorIndex = 1000 Then
                        ' 背景色の指定が「色指定無し=初期値」の場合
                    Else
                        ' 背景色の代入
                        If mType <> mObjectCommon.EnumObjectSelect.mm_Arrow And mType <> mObjectCommon.EnumObjectSelect.mm_Line And mType <> mObjectCommon.EnumObjectSelect.mm_ClipPic Then
                            If mType = mObjectCommon.EnumObjectSelect.mm_Polygon Then
                                .BackColorIndex = emBackColorIndex
                            Else
                                .BackColorIndex = emBackColorIndex
                            End If
                        End If
                    End If
                    ' Every em value uses -1000 or 1000 to mean no choice, which leaves that
                    ' property as it is. Otherwise 0 turns transparency off and any other value,
                    ' such as 1, turns it on.
                    If emFlagAlphaBlendIndex = -1000 Or emFlagAlphaBlendIndex = 1000 Then
                        ' 背景色透明指定 フラグの実体がon/off状態ではない場合
                    Else
                        ''透過処理
                        '' 背景色透明指定 フラグの実体がon/off状態の場合
                        If emFlagAlphaBlendIndex = 0 Then
                            .FlagAlphaBlend = False
                        Else
                            .FlagAlphaBlend = True
                        End If
                    End If
                    If emAlphaBlendPercent = -1000 Or emAlphaBlendPercent = 1000 Then
                        ' 背景色透明指定 不透明度の実体が入っていない場合
                    Else
                        '不透明度の代入

                        ' 背景色透明指定 不透明度の実体が入っている場合
                        If emAlphaBlendPercent > 100 Then emAlphaBlendPercent = 100
                        ' The clamp writes back into emAlphaBlendPercent itself, so an entered 130
                        ' is stored and applied as 100, and -5 as 0. The sentinel 1000 was
                        ' excluded above and never reaches this clamp.
                        If emAlphaBlendPercent < 0 Then emAlphaBlendPercent = 0
                        If mType = mObjectCommon.EnumObjectSelect.mm_Polygon Then
                            .AlphaBlendPercent = emAlphaBlendPercent
                        ElseIf mType = mObjectCommon.EnumObjectSelect.mm_Ellipse Or _
                                    mType = mObjectCommon.EnumObjectSelect.mm_Rect Or mType = mObjectCommon.EnumObjectSelect.mm_LineBalloon Or _
                                    mType = mObjectCommon.EnumObjectSelect.mm_TateTextBox Or mType = mObjectCommon.EnumObjectSelect.mm_YokoTextBox Then
                            .AlphaBlendpercent = emAlphaBlendPercent
                        End If
                    End If

                    ' A line colour of -1 means no outline: the pen style becomes mm_PS_NULL and
                    ' LineColorIndex keeps its old value.
                    If emLineColorIndex = -1000 Or emLineColorIndex = 1000 Then
                        ' 線色の指定が「色指定無し=初期値」の場合
                    Else

                        ' 線色の指定が「非線_mm_PS_NULL」の場合
                        If emLineColorIndex = -1 Then
                            .PenStyle = mObjectCommon.cPenStyle.mm_PS_NULL
                        Else
                            .LineColorIndex = emLineColorIndex
                        End If
                        ' The draw style receives the raw index, including -1, whenever any line
                        ' colour is chosen.
                        My.Forms.CommentInfo.SetDrawStyle(emLineColorIndex, cPublicVar.EnumDrawStyle.MM_LineColor)

                        ' 線色の指定が「非線_mm_PS_NULL」以外の数値の場合
                        If emLineColorIndex <> -1 Then
                            ' Pen style and width apply only for a real colour, so with -1 the
                            ' mm_PS_NULL set above is not overwritten by emPenStyle.
                            If emPenStyle = -1000 Or emPenStyle = 1000 Then
                                ' 罫線種類の指定が「色指定無し」の場合
                            Else
                                ' 罫線種類の指定が「色指定無し」以外の場合
                                .PenStyle = emPenStyle
                            End If
                            If emLineWeightIndex = -1000 Or emLineWeightIndex = 1000 Then
                                ' 線色+幅の実体が入っていない場合
                            Else
                                ' 罫線幅の代入
                                .LineWeightIndex = emLineWeightIndex
                            End If
                        End If
                    End If

                End If

            End With

            objCol = Nothing

        Next


        ' This is set after the loop even when no object qualified, and the auto-shape layer is
        ' then redrawn with the changed properties.
        emFlagAlphaBlendRefreshDirty = True

        'オートシェイプ再描画
        My.Forms.CommentInfo.DrawAutoShape(Nothing)
    End Sub

#End Region

End Class
End Namespace

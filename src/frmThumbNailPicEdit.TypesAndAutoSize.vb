' Part of the thumbnail photo editing form that declares its private enums and a progress
' delegate, reads and sets the AutoSize attribute across the currently selected drawing objects,
' and starts automatic level correction on the displayed photo.
' SetInitialSelectedObjectAutoSizeAttri merges the AutoSize values of the eligible selected
' objects through SetAutoSize and uses the result to check, uncheck or disable mnuAutoSize.
' SetSelectedObjectAutoSizeAttri walks the same selection with the same filter, writes one
' AutoSize value to every eligible object and redraws.
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Imports Microsoft.Office.Interop
Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

#Region "変数定義"

    ''' <summary>
    ''' MM_None is set to -1, so the following members count on implicitly from 0: mm_FontColor is
    ''' 0, MM_FontBold is 1 and MM_FontULine is 2.
    ''' </summary>
    Private Enum CommentInfoFontSetting
        MM_None = -1
        mm_FontColor
        MM_FontBold
        MM_FontULine
    End Enum
    Private Enum EnumPasteKind
        MM_NormalPaste = 0
        MM_SelectedAreaPaste
    End Enum

    Private Enum EnumBrushSelect
        mm_BrushColor = 0   'BrushColor Select
        mm_LineColor        'LineColor Select
        mm_FontColor         'FontColor Select
    End Enum

    Public Enum EnumReDoUnDoKind
        MM_None = 0
        MM_AutoShape
        MM_Pic
    End Enum

    Private Enum MenuWhereFrom
        mm_FromPicView      'Menu Where from is picView
        mm_FromYokoText    'Menu Where from is YokoText
    End Enum

    ''' <summary>
    ''' The delegate takes an Integer and returns a Boolean.
    ''' </summary>
    Public Delegate Function ProgressCountDelegate(ByVal nNum As Integer) As Boolean

#End Region
#Region "選択Objectの情報を収集する関数群"  '2014/03/17
    ''' <summary>
    ''' Folds one object's AutoSize into a running three-way state. InitSetting means nothing has
    ''' been seen yet, and InValidSetting means the values are mixed. Otherwise the state is 0 or 1
    ''' for a uniform False or True. For example, True then False gives 1 and then InValidSetting,
    ''' which later objects cannot change.
    ''' </summary>
    Private Sub SetAutoSize(ByVal objClass As Object, _
                            ByRef tmpAutoSizeIndex As Integer)

        Dim tmpAutoSize As Integer
        If objClass.AutoSize Then
            tmpAutoSize = 1
        Else
            tmpAutoSize = 0
        End If
        If tmpAutoSizeIndex = InitSetting Then
            tmpAutoSizeIndex = tmpAutoSize
        ElseIf tmpAutoSizeIndex = InValidSetting Then
        Else
            If tmpAutoSizeIndex <> tmpAutoSize Then
                tmpAutoSizeIndex = InValidSetting
            End If
        End If

    End Sub
    Private Sub SetInitialSelectedObjectAutoSizeAttri()

        Dim i As Integer
        Dim tmpIndex As Integer = mObjectCommon.m_GetSelectedIndex()
        Dim flagAutoShapeDraw As Boolean = mObjectCommon.IsfrmBKBoardAutoShapeDrawShown()
        Dim objBKBoard As cClipPic = mObjectCommon.GetBKBoardObject(-1)

        Dim tmpObject As Object
        Dim tmpID As Integer
        Dim tmpAutoSizeIndex As Integer = InitSetting

        ' SelectedObjectClass is a two-row table: row 0 holds each selected object's kind and row
        ' 1 its ID. This loop walks its columns, one per selected object.
        For i = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            Dim option1 As mObjectCommon.EnumObjectSelect = mObjectCommon.SelectedObjectClass(0, i)
            tmpID = mObjectCommon.SelectedObjectClass(1, i)
            tmpObject = mObjectCommon.GetSelectedObjectClass(tmpIndex, i)
            If Not tmpObject Is Nothing Then
                ' When the background-board AutoShape drawing form is not shown, objects flagged
                ' FlagBKBoard are skipped. When it is shown, only FlagBKBoard objects not yet
                ' registered as members of objBKBoard are kept. The setter method applies the same
                ' filter, so reading and writing cover the same objects.
                If Not flagAutoShapeDraw Then
                    If tmpObject.FlagBKBoard Then
                        tmpObject = Nothing
                        Continue For
                    End If
                Else
                    If tmpObject.FlagBKBoard Then
                        If mObjectCommon.IsReggedBKBoardObjectMember(objBKBoard, option1, tmpID) Then
                            tmpObject = Nothing
                            Continue For
                        End If
                    Else
                        tmpObject = Nothing
                        Continue For
                    End If
                End If

                Select Case option1
                    Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox, _
                            mObjectCommon.EnumObjectSelect.mm_TateTextBox, _
                                 mObjectCommon.EnumObjectSelect.mm_LineBalloon
                        SetAutoSize(tmpObject, tmpAutoSizeIndex)

                    ' These shape kinds have an AutoSize state only while their text box is shown,
                    ' so shapes without visible text do not affect the result.
                    Case mObjectCommon.EnumObjectSelect.mm_Ellipse, _
                            mObjectCommon.EnumObjectSelect.mm_Rect, _
                                mObjectCommon.EnumObjectSelect.mm_Brackets, _
                                    mObjectCommon.EnumObjectSelect.mm_CurlyBrace, _
                                        mObjectCommon.EnumObjectSelect.mm_LeftBracket
                        If tmpObject.FlagTextBoxShow Then
                            SetAutoSize(tmpObject, tmpAutoSizeIndex)
                        End If

                End Select
            End If
            tmpObject = Nothing
        Next

        ' A mixed selection leaves the menu unchecked but enabled, so the user can still apply one
        ' value to all. If no eligible object was found, the menu is disabled. A uniform selection
        ' checks the menu exactly when every object has AutoSize on.
        Select Case tmpAutoSizeIndex
            Case InValidSetting
                mnuAutoSize.Checked = False
                mnuAutoSize.ForeColor = SystemColors.WindowText
                mnuAutoSize.Enabled = True
            Case InitSetting
                mnuAutoSize.Checked = False
                mnuAutoSize.ForeColor = SystemColors.WindowText
                mnuAutoSize.Enabled = False
            Case Else
                mnuAutoSize.ForeColor = SystemColors.WindowText
                If tmpAutoSizeIndex = 0 Then
                    mnuAutoSize.Checked = False
                Else
                    mnuAutoSize.Checked = True
                End If
                mnuAutoSize.Enabled = True
        End Select
    End Sub
    ''' <summary>
    ''' Uses the same eligibility filter and kind rules as SetInitialSelectedObjectAutoSizeAttri,
    ''' but writes FlagAutoSize instead of reading.
    ''' </summary>
    Private Sub SetSelectedObjectAutoSizeAttri(ByVal FlagAutoSize As Boolean)

        Dim i As Integer
        Dim tmpIndex As Integer = mObjectCommon.m_GetSelectedIndex()
        Dim flagAutoShapeDraw As Boolean = mObjectCommon.IsfrmBKBoardAutoShapeDrawShown()
        Dim objBKBoard As cClipPic = mObjectCommon.GetBKBoardObject(-1)

        Dim tmpObject As Object
        Dim tmpID As Integer

        For i = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            Dim option1 As mObjectCommon.EnumObjectSelect = mObjectCommon.SelectedObjectClass(0, i)
            tmpID = mObjectCommon.SelectedObjectClass(1, i)
            tmpObject = mObjectCommon.GetSelectedObjectClass(tmpIndex, i)
            If Not tmpObject Is Nothing Then
                If Not flagAutoShapeDraw Then
                    If tmpObject.FlagBKBoard Then
                        tmpObject = Nothing
                        Continue For
                    End If
                Else
                    If tmpObject.FlagBKBoard Then
                        If mObjectCommon.IsReggedBKBoardObjectMember(objBKBoard, option1, tmpID) Then
                            tmpObject = Nothing
                            Continue For
                        End If
                    Else
                        tmpObject = Nothing
                        Continue For
                    End If
                End If

                Select Case option1
                    Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox, _
                             mObjectCommon.EnumObjectSelect.mm_TateTextBox, _
                                  mObjectCommon.EnumObjectSelect.mm_LineBalloon

                        tmpObject.AutoSize = FlagAutoSize
                    Case mObjectCommon.EnumObjectSelect.mm_Ellipse, _
                             mObjectCommon.EnumObjectSelect.mm_Rect, _
                                 mObjectCommon.EnumObjectSelect.mm_Brackets, _
                                     mObjectCommon.EnumObjectSelect.mm_CurlyBrace, _
                                         mObjectCommon.EnumObjectSelect.mm_LeftBracket
                        If tmpObject.FlagTextBoxShow Then
                            tmpObject.AutoSize = FlagAutoSize
                        End If

                End Select
            End If
            tmpObject = Nothing
        Next

        ' The text box selection mode is reset to move before the redraw.
        mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move

        'ここで、再描画している
        'SelectionObjectのenumは変える必要ないが、そのAttributeを変えています。
        DrawAutoShape(Nothing)

    End Sub

#End Region  '2014/03/17

#Region "自動補正"

    ''' <summary>
    ''' Checks run in order: Preset(False) first, then whether a photo is shown, then the bit depth.
    ''' Only after these pass does the pending trim rectangle get verified and the current
    ''' processing get interrupted.
    ''' </summary>
    Private Sub AutoLevelToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoLevelToolStripButton4.Click

        Preset(False)

        If emstrFileName = String.Empty Then
            MessageBox.Show("表示されている写真がありません。", _
                            "フリー版フォトマスターII Pro", _
                                 MessageBoxButtons.OK, _
                                      MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' For example, an 8-bit image stops here, while 24-bit and 32-bit images continue.
        If embitCount < 24 Then
            '２４ビット未満の画像はカラーパレットを持っているので、自動補正を適用しない
            MessageBox.Show("カラーパレットがある画像には適用できません。", _
                            "フリー版フォトマスターII Pro", _
                                 MessageBoxButtons.OK, _
                                      MessageBoxIcon.Exclamation)

            Exit Sub
        End If

        VerifyTrimRectEmpty()

        InterruptProc()

        ' Pending window messages are processed before the correction starts.
        Application.DoEvents()
        ' The target form and the file path are set on shared state before DoAutoLevel runs. The
        ' path is the folder path and the file name joined directly, with no separator added.
        mAutoLevel.m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_frmThumbNailPicEdit
        cPublicVar.m_AutoLevelCorrectTargetFilePath = emstrFolderPath + emstrFileName
        mAutoLevel.DoAutoLevel(Me)
    End Sub

#End Region

End Class
End Namespace

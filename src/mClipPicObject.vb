' Hit-tests the clip pictures of page Index against a point. Pictures are looked up in
' colClipPic(Index) by the keys "1" to ClipPicNum(Index), and missing entries are skipped.
' Background-board pictures are also skipped: by their flag when the board form is hidden, or by
' membership in the board object when it is shown. A hit on a picture's body records the
' highest-Zorder picture in SelectedObjectNumCandidate. A hit on a handle of an already selected
' picture returns True at once.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Module mClipPicObject
    ''' <summary>
    ''' Each array has two slots, 0 and 1, addressed by the Index argument, and ClipPicNum holds the
    ''' highest key the loop reads from the matching table.
    ''' </summary>
    Public colClipPic(1) As Hashtable
    Public ClipPicNum(1) As Integer

    Public Function IsClipBmpSelected(ByVal Pict As System.Windows.Forms.PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByRef cNum As Integer) As Boolean
        Dim cRect As RECTEx
        Dim ZorderMax As Integer
        Dim ObjNumMAX As Integer
        Dim m_bkfrmOpen As Boolean
        Dim i As Integer
        Dim cBKBoardObject As cClipPic
        Dim cClipPicObj As cClipPic
        Dim cScale As Single

        Dim loopTo As Integer
        Dim x1, x2, y1, y2 As Single

        m_bkfrmOpen = IsfrmBKBoardAutoShapeDrawShown()
        cBKBoardObject = GetBKBoardObject(Index)
        cScale = mObjectCommon.GetPageScaleExtend(Pict)

        SelectedObjectNumCandidate(EnumObjectSelect.mm_ClipPic) = -1
        ObjNumMAX = ClipPicNum(Index)
        loopTo = ObjNumMAX
        For i = 1 To loopTo
            cClipPicObj = colClipPic(Index)(i.ToString)
            If cClipPicObj Is Nothing Then GoTo NextJ
            If m_bkfrmOpen = False Then
                If cClipPicObj.FlagBKBoard Then
                    cClipPicObj = Nothing
                    GoTo NextJ
                End If
            Else
                If IsReggedBKBoardObjectMember(cBKBoardObject, EnumObjectSelect.mm_ClipPic, i) Then
                    cClipPicObj = Nothing
                    GoTo NextJ
                End If
            End If
            With cClipPicObj
                x1 = Xorg + .PX1 * cScale
                y1 = Yorg + .PY1 * cScale
                x2 = Xorg + .pX2 * cScale
                y2 = Yorg + .pY2 * cScale
            End With

            SetRect(cRect, CInt(x1), CInt(y1), CInt(x2), CInt(y2))

            If PtInRect(cRect, X, Y) Then
                ' ZorderMax starts at 0, so only pictures with a Zorder above 0 become candidates;
                ' if pictures with Zorder 3 and 5 are both under the point, the 5 wins.
                If cClipPicObj.Zorder > ZorderMax Then
                    ZorderMax = cClipPicObj.Zorder
                    SelectedObjectNumCandidate(EnumObjectSelect.mm_ClipPic) = i
                End If

            ElseIf SelectedObjectClassIncludeNum(EnumObjectSelect.mm_ClipPic, i) Then
                If IsPtInHandle((X), Y, x1, y1, x2, y2) Then
                    IsClipBmpSelected = True
                    cClipPicObj = Nothing
                    cNum = i
                    Exit Function
                End If
            End If

            cClipPicObj = Nothing
NextJ:
        Next i

        ' Body hits still return False, so callers read the candidate instead.
        IsClipBmpSelected = False
    End Function
End Module
End Namespace

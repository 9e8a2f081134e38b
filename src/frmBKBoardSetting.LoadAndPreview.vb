' Drives the electronic-blackboard settings window. Loading restores the saved geometry and picks
' whether the board belongs to the main picture (index 0, OptPic) or the Mamezu view (index 1,
' OptMamezu). The add, navigation and preview routines all work on one shared working copy,
' emBKBoardClipPicObject: AddBKBoard stores that copy in mClipPicObject.colClipPic and replaces it
' with a fresh copy of the stored board, and RenewalBKBoardClipPicObject rebuilds it after moving
' to another picture. FlagBusy, FlagOptPicBusy and FlagOptMamezuBusy keep the add and move
' handlers from overlapping, and lblBKRefresh showing DirtyText marks edits not yet applied, which
' btnOK_Click and PictureMove check before leaving.
#Region "Option Statements"
Option Strict Off
Option Explicit On
#End Region

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardSetting
	Inherits System.Windows.Forms.Form


	''' <summary>
	''' Every flag is reset before any control is touched, so handlers fired while the form sets
	''' itself up find a known state. FlagBKBoardReallyAdded and emFlagBKBoardAdded start False and
	''' become True only after a board is actually stored.
	''' </summary>
	Private Sub frmBKBoardSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Form.Opacity is clamped to the range 0 to 1, so 100 leaves the window fully opaque.
        Opacity = 100

        emFlagBKBoardAdded = False
        FlagBKBoardReallyAdded = False

        m_frmBKBoardSettingLoad = True

        FlagText = False
        FlagCombo = False
        FlagPaint = True
        FlagFormShown = False
        FlagDirty = False
        FlagOpt = False
        FlagOptPicBusy = False
        FlagOptMamezuBusy = False
        FlagBusy = False

        Call ToolStripButtonCheckedFalse()

        ToolStrip2.Enabled = False

        ControlSetting()

        Refresh()

        ' The copy button is disabled while the first picture is selected; PictureMove applies the
        ' same rule after each navigation.
        If m_SelectedPicNum = 1 Then
            btnFormerBKCopy.Enabled = False
        Else
            btnFormerBKCopy.Enabled = True
        End If

        ' Saved geometry that Thumbnail.IsLocationValid rejects is replaced by
        ' SetfrmBKBoardSettingWindowPos before the size clamps below run.
        If Thumbnail.IsLocationValid(m_frmBKBoardSettingLeft, m_frmBKBoardSettingTop, _
            m_frmBKBoardSettingWidth, m_frmBKBoardSettingHeight, m_frmBKBoardSettingWindowState) = False Then
            SetfrmBKBoardSettingWindowPos()
        End If

        ' Saved sizes below MinimumSize are raised in the saved field itself, e.g. a stored width
        ' of 300 with a minimum width of 640 becomes 640.
        If m_frmBKBoardSettingWidth < Me.MinimumSize.Width Then
            m_frmBKBoardSettingWidth = Me.MinimumSize.Width
        End If

        If m_frmBKBoardSettingHeight < Me.MinimumSize.Height Then
            m_frmBKBoardSettingHeight = Me.MinimumSize.Height
        End If

        ' A saved Minimized state reopens as Normal, so the window never opens minimized; for
        ' Maximized the bounds are set first so the form has normal bounds to return to when the
        ' user restores it.
        If m_frmBKBoardSettingWindowState = FormWindowState.Normal Or _
                m_frmBKBoardSettingWindowState = FormWindowState.Minimized Then

            Me.SetBounds(m_frmBKBoardSettingLeft, m_frmBKBoardSettingTop, _
                m_frmBKBoardSettingWidth, m_frmBKBoardSettingHeight)

            Me.WindowState = FormWindowState.Normal

        ElseIf m_frmBKBoardSettingWindowState = FormWindowState.Maximized Then

            Me.SetBounds(m_frmBKBoardSettingLeft, m_frmBKBoardSettingTop, _
                m_frmBKBoardSettingWidth, m_frmBKBoardSettingHeight)
            Me.WindowState = m_frmBKBoardSettingWindowState

        End If

        ' メイン画像に電子黒板があるかどうか、
        Dim blnMamezuBKBoard As Boolean = MamezuExists()

        ' OptMamezu can be chosen only while MamezuExists returns False.
        OptMamezu.Enabled = (blnMamezuBKBoard = False)

        Dim intClipPicIndex As Integer
        Dim intClipPicNum As Integer
            ' intClipPicIndex is read back after the call and names the collection (0 or 1)
            ' holding the stored board; intClipPicNum is that board's key number, with 0 meaning
            ' no board is stored.
            intClipPicNum = mBKBoard.GetBKBoardClipPicNum(intClipPicIndex)

        Dim mCP As cClipPic
        ' A stored board is fetched by its string key (number 3 gives key "3") and its Index picks
        ' the option button: 0 selects OptPic and enables the size and location controls, any
        ' other value selects OptMamezu and disables them. FlagOpt is True only while Checked is
        ' set, marking the change as made by code rather than by the user.
        If intClipPicNum > 0 Then

                mCP = CType(mClipPicObject.colClipPic(intClipPicIndex).Item(CStr(intClipPicNum)), cClipPic)
                If mCP.Index = 0 Then
                    FlagOpt = True
                    OptPic.Checked = True
                    FlagOpt = False
                    ControlEnabledChange(True)
                Else
                    FlagOpt = True
                    OptMamezu.Checked = True
                    FlagOpt = False
                    ControlEnabledChange(False)
                End If


        Else

            ' Without a stored board the form defaults to the main picture with the size and
            ' location controls enabled.
            FlagOpt = True
            OptPic.Checked = True
            FlagOpt = False
            ControlEnabledChange(True)

        End If

        CheckAllBKSame.Checked = m_FlagAllBKSame

    End Sub

    ''' <summary>
    ''' Enables or disables the row labels and the size, location and offset combos together. Load
    ''' passes True for the main picture and False for the Mamezu view, matching
    ''' SetWidthAndLocation, which ignores the width combo for the Mamezu view. Each control is
    ''' refreshed at once so the change shows before later work finishes.
    ''' </summary>
    Private Sub ControlEnabledChange(ByVal blnWk As Boolean)

        'テキスト１
        Label16.Enabled = blnWk
        Label16.Refresh()
        'テキスト２
        Label17.Enabled = blnWk
        Label17.Refresh()
        '備考
        Label18.Enabled = blnWk
        Label18.Refresh()
        '複数コメントを追加
        Label19.Enabled = blnWk
        Label19.Refresh()
        '選択されたコメント
        Label20.Enabled = blnWk
        Label20.Refresh()
        '表示サイズ
        ComboBKWidth.Enabled = blnWk
        ComboBKWidth.Refresh()
        '表示位置
        ComboBKLocation.Enabled = blnWk
        ComboBKLocation.Refresh()
        '表示間隔
        ComboBKOffset.Enabled = blnWk
        ComboBKOffset.Refresh()

    End Sub

    ''' <summary>
    ''' Returns True as soon as any enabled row of text 1 or text 2, or the enabled free-text box,
    ''' has content in the working board; disabled entries are skipped even when they hold text. For
    ''' example, a disabled row with text, an enabled empty row and a disabled free-text box give
    ''' False. VB string comparison treats Nothing and an empty string as equal, so both count as
    ''' empty.
    ''' </summary>
    Private Function IsBKContentValid() As Boolean

        Dim i As Integer
        With emBKBoardClipPicObject.m_cBKBoard

            'テキスト１
            For i = 0 To cDrawPicture.GetUbound(TextItem1, 0)
                If TextItem1(i).Enabled Then
                    If .RowContents1(i) <> vbNullString Then Return True
                End If
            Next i
            'テキスト２
            For i = 0 To cDrawPicture.GetUbound(TextItem2, 0)
                If TextItem2(i).Enabled Then
                    If .RowContents2(i) <> vbNullString Then Return True
                End If
            Next i

            '備考
            If FreeText.Enabled Then
                If .FreeSectionText <> vbNullString Then Return True
            End If
        End With

        Return False

    End Function


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim intClipPicIndex As Integer
        Dim intClipPicNum As Integer
            intClipPicNum = mBKBoard.GetBKBoardClipPicNum(intClipPicIndex)

            'DTS2016051702436
            If FlagDirty Then
                Dim rst As DialogResult
                If lblBKRefresh.Text = vbNullString Or intClipPicNum = 0 Then
                    rst = MessageBox.Show("電子黒板が追加されていません。画面を閉じてよろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                ElseIf lblBKRefresh.Text = DirtyText Then
                    rst = MessageBox.Show("電子黒板が更新されていません。画面を閉じてよろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                End If

                If rst = Windows.Forms.DialogResult.No Then Exit Sub

                ' DoEvents lets the screen repaint after the message box closes and before the
                ' form is closed.
                System.Windows.Forms.Application.DoEvents()
            End If


        cAlbum1.DoOpacity(Me)
        Me.Close()

    End Sub

    'フリーテキスト以外の機能
    Private Sub AddBKBoard(ByVal Index As Integer)

        ' Stores the working copy as a new board in collection Index (0 main picture, 1 Mamezu
        ' view). The location is computed and DeleteReggedBKBoardClipPic runs before anything is
        ' added.
        mBKBoard.SetBKBoardLocation(emBKBoardClipPicObject, True)

        DeleteReggedBKBoardClipPic()

        ' m_FreeSectionArea is compared with Nothing, that is, its default value; in that case the
        ' working copy's member autoshapes are selected and deleted, with the selection cleared
        ' before and after so that only those shapes go. btnBKAdd_Click sets the area through
        ' SetFreeSectionArea just before calling here.
        If mBKBoard.m_FreeSectionArea = Nothing Then
            ''Select All CommentInfo.autoShape Add Newer than emNewBKBoardClipPicNum count
            CommentInfo.EraseSelectedObjectClass()
            mBKBoard.SelectAllBKMemberAutoShape(emBKBoardClipPicObject)
            CommentInfo.DeleteSelectedObject(Index, _
                                                   -CommentInfo.GetHScrollValue, _
                                                   -CommentInfo.GetVScrollValue, _
                                                                        True)

            CommentInfo.EraseSelectedObjectClass()
            emBKBoardClipPicObject.m_cBKBoard.DeleteMember()

        End If

        ' The board is placed above every object on that picture: MaxZorder 4 becomes 5 and the
        ' board takes 5. ClipPicNum is then raised and used as the new key, so a count of 7 stores
        ' the board under "8"; MakeBKBoard builds it before it is added.
        emBKBoardClipPicObject.Index = Index
        mObjectCommon.MaxZorder(Index) += 1
        emBKBoardClipPicObject.Zorder = mObjectCommon.MaxZorder(Index)

        mClipPicObject.ClipPicNum(Index) += 1

        mBKBoard.MakeBKBoard(emBKBoardClipPicObject)

        mClipPicObject.colClipPic(Index).Add(CStr(mClipPicObject.ClipPicNum(Index)), emBKBoardClipPicObject)

        ' Only the Mamezu view gets a separate board file, and the matching picture box is
        ' selected as SelectedPict before DrawAutoShape redraws.
        If Index = 1 Then
            CommentInfo.MakeMamezuBKBoardFile(emBKBoardClipPicObject)
        End If

        If Index = 0 Then
            CommentInfo.PicView.Select()
            CommentInfo.SelectedPict = CommentInfo.PicView
        Else
            CommentInfo.ExMamezu.Select()
            CommentInfo.SelectedPict = CommentInfo.ExMamezu
        End If

        CommentInfo.DrawAutoShape(Nothing)

        ' The stored object becomes the selected board, and the working copy is replaced by a
        ' fresh copy of it, so later edits on the form do not change the stored board until the
        ' next add. The dirty label and FlagDirty are cleared because form and stored board now
        ' match.
        mBKBoard.SelectedBKBoardClipPicClass = emBKBoardClipPicObject

        emBKBoardClipPicObject = New cClipPic
        emBKBoardClipPicObject.m_cBKBoard = New cBKBoard

        CopyBKBoardClipPicObjectFromSelectedClipPic(mBKBoard.SelectedBKBoardClipPicClass, Index, False)
        emFlagBKBoardAdded = True

        lblBKRefresh.Text = vbNullString
        lblBKRefresh.Refresh()

        BKBoardRefresh()

        FlagDirty = False

    End Sub

    '表示サイズと表示位置
    Private Sub SetWidthAndLocation()
        ' Writes the combo choices into the working board and into the current style entry, so
        ' SetBKBoardClipPicObject gives the next new board the same width, shade, location and
        ' offset. The Mamezu view always gets WidthIndex 6, while the style still records the
        ' combo's index.
        With emBKBoardClipPicObject
            If OptPic.Checked Then
                .m_cBKBoard.WidthIndex = ComboBKWidth.SelectedIndex
            Else
                .m_cBKBoard.WidthIndex = 6
            End If

            mBKBoard.m_BKBoardStyleInfo(mBKBoard.m_BKBoardStyleIndex).tmBKBoardStyle.tmWidthIndex = ComboBKWidth.SelectedIndex
            ''+影付
            If CheckAddShade.Checked Then
                .m_cBKBoard.AddShade = True
                'DTS2019111802432
            mBKBoard.m_BKBoardStyleInfo(mBKBoard.m_BKBoardStyleIndex).tmBKBoardStyle.tmAddShade = True
            Else
                .m_cBKBoard.AddShade = False
                mBKBoard.m_BKBoardStyleInfo(mBKBoard.m_BKBoardStyleIndex).tmBKBoardStyle.tmAddShade = False
            End If

            .m_cBKBoard.LocationIndex = ComboBKLocation.SelectedIndex
            mBKBoard.m_BKBoardStyleInfo(mBKBoard.m_BKBoardStyleIndex).tmBKBoardStyle.tmLocationIndex = ComboBKLocation.SelectedIndex

            .m_cBKBoard.LocationOffset = ComboBKOffset.SelectedIndex
            mBKBoard.m_BKBoardStyleInfo(mBKBoard.m_BKBoardStyleIndex).tmBKBoardStyle.tmLocationOffset = ComboBKOffset.SelectedIndex
        End With
    End Sub
    ''' <summary>
    ''' Ignored while a move, an option change or another add is running. Index 0 is the main
    ''' picture when OptPic is checked, otherwise 1.
    ''' </summary>
    Private Sub btnBKAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBKAdd.Click

        If FlagOptPicBusy Then Exit Sub
        If FlagOptMamezuBusy Then Exit Sub
        If FlagBusy Then Exit Sub
        FlagBusy = True

        Dim intIndex As Integer
        If OptPic.Checked Then
            intIndex = 0
        Else
            intIndex = 1
        End If

        ' SetWidthAndLocation and SetFreeSectionArea run before AddBKBoard, which stores the
        ' working copy as it stands and reads m_FreeSectionArea.
        SetWidthAndLocation()

        'フリーテキスト以外の機能
        mBKBoard.SetFreeSectionArea(emBKBoardClipPicObject.m_cBKBoard)
        AddBKBoard(intIndex)

        cAlbum1.SetAlbumDirty()

        FlagBKBoardReallyAdded = True

        ' With CheckAllBKSame checked and some album board differing in size or location, the user
        ' is asked before ChangeAlbumBKBoardSizeAndLocationForAllPic copies this board's settings
        ' to every picture; the free-section area is then computed again for the working board.
        ' Answering No leaves the other boards as they are.
        If CheckAllBKSame.Checked Then
            If mBKBoard.AlbumBKBoardHasDifferentSizeOrLocation(emBKBoardClipPicObject) Then
                Dim rst As DialogResult

                'DTS2016062406302
                rst = MessageBox.Show("現在の電子黒板の表示サイズと表示位置、表示する場所、及び影付、影なしの設定をすべての電子黒板に適用します。よろしいですか？", _
                "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

                If rst = System.Windows.Forms.DialogResult.Yes Then
                    'フリーテキスト以外の機能
                    mBKBoard.ChangeAlbumBKBoardSizeAndLocationForAllPic(emBKBoardClipPicObject)
                    mBKBoard.SetFreeSectionArea(emBKBoardClipPicObject.m_cBKBoard)
                End If
            End If
        End If

        FlagBusy = False

    End Sub

    ''' <summary>
    ''' Marks the form dirty in red only when a stored board exists; with none, the label is
    ''' cleared, and btnOK_Click then asks about the board not having been added instead.
    ''' </summary>
    Private Sub SetlblBKRefresh()
        Dim intClipPicIndex As Integer
        Dim intClipPicNum As Integer
            intClipPicNum = mBKBoard.GetBKBoardClipPicNum(intClipPicIndex)
            CheckClipPicIndex(intClipPicIndex, intClipPicNum)

            If intClipPicNum > 0 Then
                lblBKRefresh.ForeColor = Color.Red
                lblBKRefresh.Text = DirtyText
            Else
                lblBKRefresh.Text = vbNullString
            End If
            lblBKRefresh.Refresh()
    End Sub
    ''' <summary>
    ''' Moves CommentInfo to another picture and rebuilds the form for it. Ignored while busy;
    ''' FlagCombo, FlagText and FlagPaint stay True for the whole move and drop to False just before
    ''' the final BKBoardRefresh.
    ''' </summary>
    Private Sub PictureMove(ByVal tmpPictureMove As frmBKBoardSetting.EnumPictureMove)
        If FlagOptPicBusy Then Exit Sub
        If FlagOptMamezuBusy Then Exit Sub
        If FlagBusy Then Exit Sub
        FlagCombo = True
        FlagText = True
        FlagPaint = True
        FlagBusy = True

        Dim intIndex As Integer

        ' When edits are pending and a board is stored, the user may store them first: Yes calls
        ' AddBKBoard for the checked option with the working copy as it stands, without the
        ' SetWidthAndLocation and SetFreeSectionArea steps of btnBKAdd_Click. With No the move
        ' goes ahead without storing.
        If lblBKRefresh.Text = DirtyText Then
            Dim tmpQuery As String
            Dim rst As DialogResult

            tmpQuery = "「黒板情報が変更されています。更新して移動しますか？"

            Dim intClipPicIndex As Integer
            Dim intClipPicNum As Integer
                intClipPicNum = mBKBoard.GetBKBoardClipPicNum(intClipPicIndex)
                CheckClipPicIndex(intClipPicIndex, intClipPicNum)

                If intClipPicNum > 0 Then
                    rst = MessageBox.Show(tmpQuery, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                    System.Windows.Forms.Application.DoEvents()
                    If rst = Windows.Forms.DialogResult.Yes Then
                        If OptPic.Checked Then
                            intIndex = 0
                        Else
                            intIndex = 1
                        End If

                        AddBKBoard(intIndex)
                    End If
                End If
        End If

        Call DeleteemBKBoardClipPicObject()

        ' The move is done by clicking CommentInfo's own navigation buttons, so this form follows
        ' whatever picture CommentInfo shows; RenewalBKBoardClipPicObject comes after it so that
        ' it reads the new picture's board.
        Select Case tmpPictureMove
            Case frmBKBoardSetting.EnumPictureMove.MM_Forward
                CommentInfo.btnForward.PerformClick()
            Case frmBKBoardSetting.EnumPictureMove.MM_Backward
                CommentInfo.btnBack.PerformClick()
            Case frmBKBoardSetting.EnumPictureMove.MM_First
                CommentInfo.btnFirst.PerformClick()
            Case frmBKBoardSetting.EnumPictureMove.MM_Last
                CommentInfo.btnLast.PerformClick()
        End Select

        Call RenewalBKBoardClipPicObject()

        '画面の位置を調製
        PicViewArrange()
        ' InValidSizeF makes the preview fit GroupBox4 again instead of keeping the previous zoom.
        PicPreViewArrange(InValidSizeF, False)

        GroupBox1Refresh()

        lblTitleRefresh()

        '黒板の表示サイズと表示位置
        ShowPicNum()
        If m_SelectedPicNum = 1 Then
            btnFormerBKCopy.Enabled = False
        Else
            btnFormerBKCopy.Enabled = True
        End If
        FlagCombo = False
        FlagText = False
        FlagPaint = False

        BKBoardRefresh()

        FlagBusy = False

    End Sub
    ''' <summary>
    ''' Shows the position in GroupBox2's caption, e.g. picture 3 of 12 gives the heading followed
    ''' by "(3/12)", with the total taken from GetTotalKosu.
    ''' </summary>
    Private Sub ShowPicNum()
        With Me.GroupBox2
            Dim intKosu As Integer
            intKosu = GetTotalKosu(m_TotalpageNum)
            .Text = "黒板の表示サイズと表示位置" & Space(1) & "(" & m_SelectedPicNum.ToString & "/" & intKosu.ToString & ")"
        End With

    End Sub


    ''' <summary>
    ''' The four navigation buttons only pass their EnumPictureMove value to PictureMove.
    ''' </summary>
    Private Sub btnForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForward.Click
        Call PictureMove(frmBKBoardSetting.EnumPictureMove.MM_Forward)
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Call PictureMove(frmBKBoardSetting.EnumPictureMove.MM_Backward)
    End Sub

    Private Sub btnLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLast.Click
        Call PictureMove(frmBKBoardSetting.EnumPictureMove.MM_Last)
    End Sub

    Private Sub btnFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirst.Click
        Call PictureMove(frmBKBoardSetting.EnumPictureMove.MM_First)
    End Sub

    'テンプレートの表示
    Private Sub RenewalBKBoardClipPicObject()
        '画像番号を復旧
        Dim intClipPicIndex As Integer
        ' Rebuilds the working copy for the picture now shown: a fresh object, filled from the
        ' current style when no board is stored (key 0), otherwise copied from the stored board,
        ' which also becomes SelectedBKBoardClipPicClass. emFlagBKBoardAdded is reset because
        ' nothing has been added on this picture yet.
        Dim intClipPicNum As Integer
            intClipPicNum = mBKBoard.GetBKBoardClipPicNum(intClipPicIndex)

        'テンプレートの複写
        emFlagBKBoardAdded = False
        emBKBoardClipPicObject = New cClipPic
        emBKBoardClipPicObject.m_cBKBoard = New cBKBoard
        If intClipPicNum = 0 Then
            '黒板が設定されていないコメント入力画面の場合
            Call MakeNewBKBoardClipPicObject()
        Else
            '黒板が設定されているコメント入力画面の場合

            Dim m_cp As cClipPic
            m_cp = CType(mClipPicObject.colClipPic(intClipPicIndex).Item(CStr(intClipPicNum)), cClipPic)
            mBKBoard.SelectedBKBoardClipPicClass = m_cp
            CopyBKBoardClipPicObjectFromSelectedClipPic(mBKBoard.SelectedBKBoardClipPicClass, intClipPicIndex, True)

        End If

        ' The option button follows the collection in which the stored board was found.
        If intClipPicIndex = 0 Then
            OptPic.Checked = True
        Else
            OptMamezu.Checked = True
        End If

        lblTitleRefresh()

        ShowPicNum()

    End Sub
    ''' <summary>
    ''' Builds a new board from the current style with the free-text settings reset as well.
    ''' </summary>
    Private Sub MakeNewBKBoardClipPicObject()

        '諸設定
        Dim blnFreeTextInitialize As Boolean = True
        SetBKBoardClipPicObject(blnFreeTextInitialize)

    End Sub
    ''' <summary>
    ''' Fills the working board from style entry m_BKBoardStyleIndex; free-text settings are reset
    ''' only when blnFreeTextInitialize is True, otherwise the board keeps its own. The style name
    ''' label, the board location, ControlFormatting and the view redraw then follow in that order.
    ''' </summary>
    Private Sub SetBKBoardClipPicObject(ByVal blnFreeTextInitialize As Boolean)
        Dim i As Integer
        Dim tmBKBoardStyleInfo As New mBKBoard.BKBoardStyleInfo
        tmBKBoardStyleInfo.Initialize()

        ' The initialized value is overwritten at once by the style entry, so every field below
        ' comes from the style.
        tmBKBoardStyleInfo = mBKBoard.m_BKBoardStyleInfo(mBKBoard.m_BKBoardStyleIndex)

        With emBKBoardClipPicObject
            ' A new board starts with FlagBKBoard False and a null pen.
            .FlagBKBoard = False
            .PenStyle = mObjectCommon.cPenStyle.mm_PS_NULL
            With .m_cBKBoard
                .StyleName = tmBKBoardStyleInfo.tmStyleName

                ' The loop runs to the upper bound of tmRowDesign, so the style's two list-string
                ' arrays and the board's three row arrays need at least that many entries.
                For i = 0 To UBound(tmBKBoardStyleInfo.tmRowDesign)
                    .RowDesign(i) = tmBKBoardStyleInfo.tmRowDesign(i)
                    .RowItem1ListString(i) = tmBKBoardStyleInfo.tmRowItem1ListString(i)
                    .RowItem2ListString(i) = tmBKBoardStyleInfo.tmRowItem2ListString(i)
                Next i

                .RatioIndex = tmBKBoardStyleInfo.tmBKBoardStyle.tmRatioIndex
                .BackColorIndex = tmBKBoardStyleInfo.tmBKBoardStyle.tmBackColorIndex
                .LineColorIndex = tmBKBoardStyleInfo.tmBKBoardStyle.tmLineColorIndex
                .OuterLineWeightIndex = tmBKBoardStyleInfo.tmBKBoardStyle.tmOuterLineWeightIndex
                .InnerLineWeightIndex = tmBKBoardStyleInfo.tmBKBoardStyle.tmInnerLineWeightIndex
                .AddShade = tmBKBoardStyleInfo.tmBKBoardStyle.tmAddShade
                .ShadeLocationIndex = tmBKBoardStyleInfo.tmBKBoardStyle.tmShadeLocationIndex

                ' These values, like AddShade above, are the ones SetWidthAndLocation writes back
                ' to the style, so a new board reuses the settings of the last board added.
                .WidthIndex = tmBKBoardStyleInfo.tmBKBoardStyle.tmWidthIndex
                .LocationIndex = tmBKBoardStyleInfo.tmBKBoardStyle.tmLocationIndex
                .LocationOffset = tmBKBoardStyleInfo.tmBKBoardStyle.tmLocationOffset

                .ItemFontName = tmBKBoardStyleInfo.tmRowItemFont.tmFontName
                .ItemFontBold = tmBKBoardStyleInfo.tmRowItemFont.tmFontBold
                .ItemFontSizeIndex = tmBKBoardStyleInfo.tmRowItemFont.tmFontSizeIndex
                .ItemFontColorIndex = tmBKBoardStyleInfo.tmRowItemFont.tmFontColorIndex
                .BKItemAlignH = tmBKBoardStyleInfo.tmRowItemFont.tmBKItemAlignH
                .Item1Adjust = tmBKBoardStyleInfo.tmRowItemFont.tmItem1Adjust ' 2015.06.02
                .Item2Adjust = tmBKBoardStyleInfo.tmRowItemFont.tmItem2Adjust ' 2015.06.02

                .ContentFontName = tmBKBoardStyleInfo.tmRowContentFont.tmFontName
                .ContentFontBold = tmBKBoardStyleInfo.tmRowContentFont.tmFontBold
                .ContentFontSizeIndex = tmBKBoardStyleInfo.tmRowContentFont.tmFontSizeIndex
                .ContentFontColorIndex = tmBKBoardStyleInfo.tmRowContentFont.tmFontColorIndex
                .BKContentAlignH = tmBKBoardStyleInfo.tmRowContentFont.tmBKContentAlignH

                '備考
                If blnFreeTextInitialize Then
                    .FreeSectionAlignH = nAlignH.mm_hLeft
                    .FreeSectionAlignV = nAlignV.mm_vUp

                    .FreeSectionFontBold = False

                    .FreeSectionFontName = tmBKBoardStyleInfo.tmRowContentFont.tmFontName
                    .FreeSectionFontColorIndex = tmBKBoardStyleInfo.tmRowContentFont.tmFontColorIndex
                    .FreeSectionFontSizeIndex = 0


                    .FreeSectionULine = False

                    .FreeSectionText = String.Empty
                    .FreeSectionIndent = 0
                End If

            End With
            lblBKStyleName.Text = .m_cBKBoard.StyleName
            lblBKStyleName.Refresh()

            'メンバはカウントされない
            '電子黒板の位置を作成
            mBKBoard.SetBKBoardLocation(emBKBoardClipPicObject, True)

            ' The board location is computed first so ControlFormatting and PicViewRefresh work
            ' with the new position.
            ControlFormatting()
            PicViewRefresh()
        End With
    End Sub

    ''' <summary>
    ''' Copies a stored board into the working copy. The style index is set to the style matching
    ''' the source, cClipPicCopyWithHandle copies the object, and the copied member list is cleared
    ''' so the source's member autoshapes can be selected and copied anew through
    ''' CopyBKBoardAutoShape for collection Index, with the selection cleared afterwards. AddBKBoard
    ''' passes False for FlagControlFormatting and RenewalBKBoardClipPicObject passes True. The
    ''' dirty label is cleared since the copy matches the stored board.
    ''' </summary>
    Private Sub CopyBKBoardClipPicObjectFromSelectedClipPic(ByVal mObj As cClipPic, ByVal Index As Integer, ByVal FlagControlFormatting As Boolean)
        ' A missing working copy is created so the copy below has a target.
        If emBKBoardClipPicObject Is Nothing Then
            emBKBoardClipPicObject = New cClipPic
            emBKBoardClipPicObject.m_cBKBoard = New cBKBoard
        End If

        'オリジナルのクラスのインデックスの取得とコピー
        mBKBoard.m_BKBoardStyleIndex = mBKBoard.GetBKBoardIndex(mBKBoard.m_BKBoardStyleInfo, mObj.m_cBKBoard)

        cAlbumObjectArray.cClipPicCopyWithHandle(mObj, emBKBoardClipPicObject)

        'オートシェイプの番号
        emBKBoardClipPicObject.m_cBKBoard.DeleteMember()
        CommentInfo.EraseSelectedObjectClass()

        mBKBoard.SelectAllBKMemberAutoShape(mObj)
        CopyBKBoardAutoShape(mObj, Index)
        CommentInfo.EraseSelectedObjectClass()

        If FlagControlFormatting Then ControlFormatting()

        lblBKStyleName.Text = mObj.m_cBKBoard.StyleName
        lblBKStyleName.Refresh()

        Call PicViewRefresh()

        lblBKRefresh.Text = vbNullString
        lblBKRefresh.Refresh()

    End Sub

    ''' <summary>
    ''' Fits a bW by bH page into a PicW by PicH box keeping its shape and centering it; PL, pw, pT
    ''' and ph are outputs. The height is fitted first, and the width instead when that leaves no
    ''' horizontal margin. Example: bW 297, bH 210, PicW 500, PicH 400 gives pw 566 and PL -33, so
    ''' the width is fitted: pw 500, ph 354, PL 0, pT 23. With PicW 800, pw stays 566 with PL 117
    ''' and pT 0.
    ''' </summary>
    Private Sub PicViewRect(ByRef PL As Integer, ByRef pw As Integer, ByRef pT As Integer, ByRef ph As Integer, _
        ByRef bW As Integer, ByRef bH As Integer, ByRef PicH As Integer, ByRef PicW As Integer)

        ph = PicH

        pw = CInt((bW * ph) / bH)
        PL = CInt((PicW - pw) / 2)
        pT = 0

        ' PL is an Integer, so this test holds for PL of 0 or less; at exactly 0 the width fit
        ' gives nearly the same size.
        If PL < 0.1 Then

            pw = PicW

            ph = CInt((bH * pw) / bW)
            PL = 0

            pT = CInt((PicH - ph) / 2)

        End If

    End Sub

    'OK 2011.03.02 
    'コメント入力用ピクチャーボックスの大きさ
    Private Sub PicViewArrange()

        ' WkH is the pixel gap between the stacked labels and the view in Panel2.
        Dim WkH As Integer = 2

        ' Skipped when minimized, since the client sizes then do not reflect the normal layout.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            Exit Sub
        End If
        ' The page side takes 66 percent of the split width, e.g. 792 of 1200 pixels.
        Split1.SplitterDistance = CInt(Split1.Width * 0.66)
        Split1.Refresh()

        Dim PL As Integer, pT As Integer, pw As Integer, ph As Integer
        Dim sizeF As SizeF
        ' GetAlbumPictureSize fills sizeF with the page size, which PicViewRect then fits into
        ' Panel1.
        GetAlbumPictureSize(CommentInfo.emPageNum, sizeF, m_FlagPaperSize, True)

        PicViewRect(PL, pw, pT, ph, CInt(sizeF.Width), CInt(sizeF.Height), Split1.Panel1.ClientRectangle.Height, Split1.Panel1.ClientRectangle.Width)


        PicView.SetBounds(PL, pT, pw, ph)
        PicView.Refresh()
        Dim tmpWidth As Single
        tmpWidth = PicView.ClientRectangle.Width
        ' PageScale is pixels per page unit across the width, e.g. 500 pixels for a width of 297
        ' gives about 1.68.
        Me.PageScale = PicView.ClientRectangle.Width / sizeF.Width
        tmpWidth = 0

        ' MamezuView spans Panel2's width with a 4:3 shape anchored to the bottom, e.g. width 400
        ' gives height 300 and a top at the panel height minus 300; lblMamezuName sits WkH above
        ' it, lblTitleName WkH below the top, and lblTitle fills the space between them.
        MamezuView.Width = Split1.Panel2.ClientRectangle.Width
        MamezuView.Height = CInt(MamezuView.Width * 3 / 4)
        MamezuView.Left = 0
        MamezuView.Top = Split1.Panel2.ClientRectangle.Height - MamezuView.Height
        MamezuView.Refresh()
        lblMamezuName.Location = New Point(0, MamezuView.Top - lblMamezuName.Height - WkH)
        lblMamezuName.Refresh()
        lblTitleName.Location = New Point(0, WkH)
        lblTitleName.Refresh()
        lblTitle.Left = 0
        lblTitle.Top = lblTitleName.Top + lblTitleName.Height + WkH
        lblTitle.Width = MamezuView.Width
        lblTitle.Height = lblMamezuName.Top - WkH - (lblTitleName.Top + lblTitleName.Height + WkH)
        lblTitle.Refresh()

    End Sub

    '実寸ボタン
    Private Sub btnActualSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActualSize.Click
        'MoueseWhellとボタンの結果を統一する
        Call PicPreViewArrange(InValidSizeF, True)
        ' Real size makes the preview exactly the board rectangle from GetBKBoardRectF, without
        ' the GroupBox4 limit that the wheel applies.
        PicPreviewRefresh()
    End Sub


    ''' <summary>
    ''' Selecting the picture box on hover gives it focus, which Windows Forms requires before it
    ''' sends MouseWheel events to it.
    ''' </summary>
    Private Sub PicPreView_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicPreView.MouseMove
        Dim PB As PictureBox
        PB = CType(sender, PictureBox)
        PB.Select()
    End Sub
    ''' <summary>
    ''' Zooms the preview between the board's own size and the largest size that fits GroupBox4 less
    ''' margin t, which is PicPreviewBT scaled by the DPI ratio. Each step starts from
    ''' PicPreviewSizeF, the size last set by PicPreViewArrange.
    ''' </summary>
    Private Sub PicPreView_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicPreView.MouseWheel
        Dim PicRect As Rectangle
        Dim wheelCount As Single
        Dim tmpSizeF As SizeF
        Dim BKBoardSizeF As SizeF
        Dim MaxSizeF As SizeF
        Dim DPIAdjust As Single
        Dim t As Single
        DPIAdjust = GetDPIAdjustRatio()

        wheelCount = e.Delta
        t = PicPreviewBT
        tmpSizeF = New SizeF(PicPreviewSizeF.Width, PicPreviewSizeF.Height)

        t *= DPIAdjust

        Try

            ' A Single compared with Nothing is compared with 0, so a zero width or height stops
            ' here.
            If tmpSizeF.Width = Nothing Or tmpSizeF.Height = Nothing Then
                Exit Sub
            End If

            'テンプレートに選択された黒板枠の大きさ
            BKBoardSizeF = mBKBoard.GetBKBoardRectF(emBKBoardClipPicObject.m_cBKBoard, PicRect)

            ' The largest size keeps the board's shape: GroupBox4 at 500 by 300 with t 20 and a
            ' 200 by 100 board gives 480 by 240, within the height limit of 280; a taller board is
            ' limited by height instead.
            MaxSizeF.Width = GroupBox4.ClientRectangle.Width - t
            MaxSizeF.Height = MaxSizeF.Width * BKBoardSizeF.Height / BKBoardSizeF.Width
            If MaxSizeF.Height > GroupBox4.ClientRectangle.Height - t Then
                MaxSizeF.Height = GroupBox4.ClientRectangle.Height - t
                MaxSizeF.Width = MaxSizeF.Height * BKBoardSizeF.Width / BKBoardSizeF.Height
            End If

            ' A board already at least as wide as the largest size cannot be zoomed.
            If BKBoardSizeF.Width >= MaxSizeF.Width Then
                Exit Sub
            End If

            ' m_FlagPicScaleWheelDirection False reverses the wheel.
            If m_FlagPicScaleWheelDirection = False Then
                wheelCount *= -1
            End If


            ' Each notch shrinks by 0.8 or grows by 1.2 and then clamps: from 384 by 192 one
            ' growth gives 460.8 by 230.4, a second gives 552.96 wide, over 480, so the size
            ' becomes 480 by 240. Shrinking never goes below the board's own size.
            If wheelCount > 0 Then
                tmpSizeF = New SizeF(tmpSizeF.Width * 0.8F, tmpSizeF.Height * 0.8F)
                If tmpSizeF.Width < BKBoardSizeF.Width Or tmpSizeF.Height < BKBoardSizeF.Height Then
                    tmpSizeF = BKBoardSizeF
                End If
            Else

                tmpSizeF = New SizeF(tmpSizeF.Width * 1.2F, tmpSizeF.Height * 1.2F)
                If tmpSizeF.Width > MaxSizeF.Width Or tmpSizeF.Height > MaxSizeF.Height Then
                    tmpSizeF = MaxSizeF
                End If

            End If
            'コメント入力用専用ピクチャーボックスの大きさを変更する
            Call PicPreViewArrange(tmpSizeF, False)

            PicPreviewRefresh()

        Catch ex As Exception
            ' Any exception ends the handler silently.
            Exit Sub
        End Try

    End Sub

    'ピクチャをマウスに合わせて中央に
    Private Sub PicPreViewArrange(ByVal tmpSizeF As SizeF, ByVal FlagRealSize As Boolean)

        ' Sets the preview bounds and PicPreviewSizeF in one of three ways: InValidSizeF without
        ' real size fits the board into GroupBox4 less margin t, any other size is used as given
        ' (the wheel path), and FlagRealSize uses the board's own size. The box is centered in
        ' GroupBox4, e.g. 480 by 240 in 500 by 300 gives left 10 and top 30. Without a board the
        ' preview is hidden.
        Dim PicRect As Rectangle
        Dim WorkSizeF As SizeF
        Dim RealSize As SizeF
        Dim BKBoardSizeF As SizeF
        Dim DPIAdjust As Single
        Dim t As Single

        DPIAdjust = GetDPIAdjustRatio()

        t = PicPreviewBT

        ' Minimized leaves the preview as it is, since the group box sizes are not meaningful
        ' then.
        If Me.WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If

        t *= DPIAdjust
        'テンプレートに選択された黒板枠の大きさ
        If emBKBoardClipPicObject.m_cBKBoard IsNot Nothing Then
            BKBoardSizeF = mBKBoard.GetBKBoardRectF(emBKBoardClipPicObject.m_cBKBoard, PicRect)

            If FlagRealSize = False And tmpSizeF = InValidSizeF Then
                WorkSizeF.Width = GroupBox4.ClientRectangle.Width - t
                WorkSizeF.Height = WorkSizeF.Width * BKBoardSizeF.Height / BKBoardSizeF.Width

                If WorkSizeF.Height > GroupBox4.ClientRectangle.Height - t Then
                    WorkSizeF.Height = GroupBox4.ClientRectangle.Height - t
                    WorkSizeF.Width = WorkSizeF.Height * BKBoardSizeF.Width / BKBoardSizeF.Height
                End If
                RealSize = WorkSizeF
            ElseIf FlagRealSize = False And tmpSizeF <> InValidSizeF Then
                RealSize = tmpSizeF
            Else
                RealSize = BKBoardSizeF
            End If

            'ピクチャボックスの設定
            PicPreView.SetBounds(CInt((GroupBox4.ClientRectangle.Width - RealSize.Width) / 2), _
                                    CInt((GroupBox4.ClientRectangle.Height - RealSize.Height) / 2), _
                                    CInt(RealSize.Width), CInt(RealSize.Height))
            PicPreView.Visible = True

            ' The rounded size is stored so that the next wheel step starts from what is shown.
            PicPreviewSizeF = New Size(CInt(RealSize.Width), CInt(RealSize.Height))

        Else
            PicPreView.Visible = False
        End If

    End Sub

    'フリーテキスト欄
    Private Sub FreeTextArrange()
        ' Sizes the free-text box to the working board's free-section area, centered across
        ' GroupBox3 with its Top unchanged, e.g. width 300 in a 400-wide group box gives left 50.
        ' Nothing happens without a board or while FreeText is disabled.
        Dim m_cBKBoard As cBKBoard
        m_cBKBoard = emBKBoardClipPicObject.m_cBKBoard

        'テキスト表示欄の表示設定
        If m_cBKBoard Is Nothing Then
            Exit Sub
        End If

        'テキスト編集の表示状態
        If FreeText.Enabled = False Then Exit Sub

        'テキスト表示欄の表示状態をOFF
        FreeText.Visible = False

        ' The area is recomputed here so the width and height read next match the working board.
        mBKBoard.SetFreeSectionArea(emBKBoardClipPicObject.m_cBKBoard)

        Dim wkWidth As Single
        wkWidth = mBKBoard.m_FreeSectionArea.Width

        'テキスト表示領域の設定
        FreeText.SetBounds(CInt((GroupBox3.ClientRectangle.Width - wkWidth) / 2), FreeText.Top, CInt(wkWidth), _
            CInt(mBKBoard.m_FreeSectionArea.Height))

        'プロパティの設定
        FreeText.Visible = True
        FreeText.Refresh()

        ' Label2 is kept 3 pixels above the text box and aligned with its left edge.
        Label2.Left = FreeText.Left
        Label2.Top = FreeText.Top - Label2.Height - 3
        Label2.Refresh()

    End Sub


End Class
End Namespace

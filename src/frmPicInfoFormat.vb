' Lets the user edit picture-information settings (file-extension choice, date format with an
' optional prefix, picture-number format and start number) and writes them back to shared state.
' Load copies the shared user-format history into a local ten-slot array, fills the combo from it
' and pre-selects controls from either mPicNum or the layout editor's tmStyle entry, depending on
' m_FlagSettingDialog. The radio handlers hold the pending choices in fields until OK, which
' validates a user format, stores the choices for the same mode and marks the album dirty.
' ControlSetting must run before any radio button is checked, and FormClosed detaches those
' handlers and restores all three tab pages.
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
Public Class frmPicInfoFormat
    ''' <summary>
    ''' Created in Load around TabControl1 so the third mode can hide tabs 0 and 1; FormClosed makes
    ''' them visible again and drops the reference.
    ''' </summary>
    Private _tabPageManager As TabPageManager
    ''' <summary>
    ''' The three arrays let one handler per group serve every button: each button's Tag holds its
    ''' array index, and that index is the stored setting value.
    ''' </summary>
    Private OptExtention(1) As RadioButton
    Private OptPictureDate(5) As RadioButton
    Private OptPicNumFormat(3) As RadioButton

    ''' <summary>
    ''' Pending selections: these change only through the radio and text handlers and are copied to
    ''' the shared settings in btnOK_Click, so Cancel discards them.
    ''' </summary>
    Private tmFileExtention As Integer
    ''' <summary>
    ''' Selected picture-number format, 0 to 3; 3 is the user-defined "left#right" format taken from
    ''' the combo.
    ''' </summary>
    Private IndexNum As Integer
    Private tmPictureDateFormat As Integer
    Private tmstrDatePrefix As String

    ''' <summary>
    ''' Working copy of m_PicNumUserFormatArray with ten slots (index 0 to 9); empty strings mark
    ''' free slots, and combo item i always shows slot i.
    ''' </summary>
    Private emPicNumUserFormatArray(9) As String
    Private emPicNumUserFormatArrayIndex As Integer
    ''' <summary>
    ''' Stays False until Shown so that index changes made while Load fills the combo are not taken
    ''' as user choices.
    ''' </summary>
    Private FlagFormShown As Boolean

    ''' <summary>
    ''' Detaches the CheckedChanged handlers that ControlSetting attached, walking the same three
    ''' arrays; it relies on ControlSetting having filled every slot.
    ''' </summary>
    Private Sub ControlHandlerDispose()
        Dim Inx As Integer

        With Me
            For Inx = 0 To OptExtention.Length - 1
                RemoveHandler OptExtention(Inx).CheckedChanged, AddressOf OptExtention_CheckedChanged
            Next

            For Inx = 0 To OptPictureDate.Length - 1
                RemoveHandler OptPictureDate(Inx).CheckedChanged, AddressOf OptPictureDate_CheckedChanged
            Next

            For Inx = 0 To OptPicNumFormat.Length - 1
                RemoveHandler OptPicNumFormat(Inx).CheckedChanged, AddressOf OptPicNumFormat_CheckedChanged
            Next
        End With
    End Sub

    ''' <summary>
    ''' The tab pages are made visible before the manager is released because the third mode hides
    ''' pages 0 and 1 during Load.
    ''' </summary>
    Private Sub frmPicInfoFormat_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        _tabPageManager.ChangeTabPageVisible(0, True)
        _tabPageManager.ChangeTabPageVisible(1, True)
        _tabPageManager.ChangeTabPageVisible(2, True)
        _tabPageManager = Nothing
        Call ControlHandlerDispose()
    End Sub

    ''' <summary>
    ''' Runs on every close path (OK, Cancel or the window's close box), so DoOpacity is applied
    ''' however the form is left.
    ''' </summary>
    Private Sub frmPicInfoFormatEx_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        cAlbum1.DoOpacity(Me)
    End Sub

    ''' <summary>
    ''' Maps the designer's individual radio buttons into the index arrays, tags each with its index
    ''' and attaches the group handler. Load calls this before setting any Checked property so those
    ''' initial selections reach the handlers.
    ''' </summary>
    Private Sub ControlSetting()
        Dim Inx As Integer

        With Me
            OptExtention(0) = OptExtention0
            OptExtention(1) = OptExtention1
            For Inx = 0 To OptExtention.Length - 1
                ' The Tag is stored as an Integer and read back by the handler as the setting
                ' value, e.g. OptPictureDate3 gives tmPictureDateFormat = 3.
                OptExtention(Inx).Tag = Inx
                AddHandler OptExtention(Inx).CheckedChanged, AddressOf OptExtention_CheckedChanged
            Next

            OptPictureDate(0) = OptPictureDate0
            OptPictureDate(1) = OptPictureDate1
            OptPictureDate(2) = OptPictureDate2
            OptPictureDate(3) = OptPictureDate3
            OptPictureDate(4) = OptPictureDate4
            OptPictureDate(5) = OptPictureDate5
            For Inx = 0 To OptPictureDate.Length - 1
                OptPictureDate(Inx).Tag = Inx
                AddHandler OptPictureDate(Inx).CheckedChanged, AddressOf OptPictureDate_CheckedChanged
            Next

            OptPicNumFormat(0) = OptPicNumFormat0
            OptPicNumFormat(1) = OptPicNumFormat1
            OptPicNumFormat(2) = OptPicNumFormat2
            OptPicNumFormat(3) = OptPicNumFormat3
            For Inx = 0 To OptPicNumFormat.Length - 1
                OptPicNumFormat(Inx).Tag = Inx
                AddHandler OptPicNumFormat(Inx).CheckedChanged, AddressOf OptPicNumFormat_CheckedChanged
            Next
        End With
    End Sub

    ''' <summary>
    ''' Adds a format string to the local history only if it is absent, placing it in the first
    ''' empty slot; when all ten slots are taken, nothing changes. The combo items filled earlier in
    ''' Load are not rebuilt here.
    ''' </summary>
    Private Sub PushDefaultstrFormatToPicNumUserFormatArray(ByVal strDefaultFormat As String)
        Dim i As Integer
        Dim Inx As Integer

        With Me
            ' Duplicate check first, so a format already in the list keeps its existing position.
            For Inx = 0 To GetUbound(emPicNumUserFormatArray, 0)
                If emPicNumUserFormatArray(Inx) = strDefaultFormat Then
                    Exit Sub
                End If
            Next

            ' i stays -1 when no empty slot exists, which the following test uses to skip the
            ' insert.
            i = -1
            For Inx = 0 To GetUbound(emPicNumUserFormatArray, 0)
                If emPicNumUserFormatArray(Inx) = String.Empty Then
                    i = Inx
                    Exit For
                End If
            Next
            If i >= 0 Then
                emPicNumUserFormatArray(i) = strDefaultFormat
            End If
        End With
    End Sub

    ''' <summary>
    ''' Picks which history slot the combo should start on. With a user format active it looks for
    ''' "left#right" in the shared array, e.g. left "No-" and right "" give "No-#", and if slot 2
    ''' holds "No-#" it returns 2. Otherwise it falls back to m_PicNumUserFormatArrayRecentIndex,
    ''' reset to 0 when outside 0 to the upper bound.
    ''' </summary>
    Private Function GetPicNumUserFormatArrayIndex() As Integer
        Dim strFormat As String
        Dim Inx As Integer

        With Me
            ' Only format 3 is searched, because formats 0 to 2 use fixed strings that never enter
            ' the history.
            If mPicNum.m_PicNumFormat = 3 Then
                strFormat = mPicNum.m_strPicNumFormatLeft & "#" & mPicNum.m_strPicNumFormatRight

                For Inx = 0 To GetUbound(m_PicNumUserFormatArray, 0)
                    If strFormat = m_PicNumUserFormatArray(Inx) Then
                        Return Inx
                    End If
                Next
            End If

            ' Guards the shared index before it is returned and used as a combo SelectedIndex,
            ' e.g. a stored -1 or 12 becomes 0.
            If (m_PicNumUserFormatArrayRecentIndex < 0) Or (m_PicNumUserFormatArrayRecentIndex > GetUbound(m_PicNumUserFormatArray, 0)) Then
                m_PicNumUserFormatArrayRecentIndex = 0
            End If

            Return m_PicNumUserFormatArrayRecentIndex
        End With
    End Function

    ''' <summary>
    ''' Order matters here: handlers are wired, the history is copied and the combo filled before
    ''' any control value is set, and the mode-specific block then chooses values from mPicNum or
    ''' tmStyle.
    ''' </summary>
    Private Sub frmPicInfoFormatEx_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim i As Integer

        Me.Opacity = 100
        ' Double buffering reduces flicker for the group boxes and buttons that are custom-painted
        ' by the Paint handlers below.
        Me.SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)
        Me.DoubleBuffered = True
        FlagFormShown = False
        ' Cancel is the default result; only a successful OK changes it.
        m_ReturnDialog = DialogResult.Cancel
        _tabPageManager = New TabPageManager(TabControl1)
        Call ControlSetting()

        ' The copy takes the shared array's length, so the shared array must not hold more than
        ' the ten slots of emPicNumUserFormatArray.
        Array.Copy(m_PicNumUserFormatArray, emPicNumUserFormatArray, m_PicNumUserFormatArray.Length)
        m_PicNumUserFormatArrayRecentIndex = GetPicNumUserFormatArrayIndex()
        emPicNumUserFormatArrayIndex = m_PicNumUserFormatArrayRecentIndex
        ' Second range guard so the later SelectedIndex assignments cannot go outside the ten
        ' combo items.
        If ((emPicNumUserFormatArrayIndex < 0) Or (emPicNumUserFormatArrayIndex > GetUbound(emPicNumUserFormatArray, 0))) Then
            emPicNumUserFormatArrayIndex = 0
        End If

        With ComboPicNumUserFormat
            .Items.Clear()
            .BeginUpdate()
            ' One item is added per slot, blank ones included, so a combo index always equals an
            ' array index.
            For i = 0 To GetUbound(emPicNumUserFormatArray, 0)
                Try
                    ' VB string comparison treats Nothing as equal to String.Empty, so a null slot
                    ' takes the Else branch and is normalized to an empty string; the Catch does
                    ' the same for any slot that throws.
                    If (emPicNumUserFormatArray(i) <> String.Empty) Then
                        .Items.Add(emPicNumUserFormatArray(i))
                    Else
                        .Items.Add(String.Empty)
                        emPicNumUserFormatArray(i) = String.Empty
                    End If
                Catch ex As Exception
                    .Items.Add(String.Empty)
                    emPicNumUserFormatArray(i) = String.Empty
                End Try
            Next
            .EndUpdate()
        End With

        ' Three modes: from picture registration all tabs are filled from mPicNum, from the layout
        ' editor they come from that editor's style entry, and otherwise only the numbering tab is
        ' shown.
        If m_FlagSettingDialog = EnumSettingDialogFrom.mm_FromPicReg Then
            tmFileExtention = mPicNum.m_FileExtention
            ' Checking the button fires OptExtention_CheckedChanged, which writes the same index
            ' back to tmFileExtention; the stored value must be 0 or 1 to index the array.
            OptExtention(tmFileExtention).Checked = True

            tmPictureDateFormat = mPicNum.m_PictureDateFormat
            OptPictureDate(tmPictureDateFormat).Checked = True
            tmstrDatePrefix = mPicNum.m_strDatePrefix
            ' The prefix text is loaded even when the prefix is off, so re-ticking the box later
            ' shows the stored prefix.
            If (mPicNum.m_FlagDatePrefix = True) Then
                CheckPrefix.CheckState = CheckState.Checked
                TextPrefix.Text = tmstrDatePrefix
            Else
                CheckPrefix.CheckState = CheckState.Unchecked
                Label1.Enabled = False
                TextPrefix.Text = tmstrDatePrefix
                TextPrefix.Enabled = False
            End If

            txtStartNum.Text = mPicNum.m_PicStartNum
            IndexNum = mPicNum.m_PicNumFormat
            OptPicNumFormat(IndexNum).Checked = True
            ' Set while FlagFormShown is False, so ComboPicNumUserFormat_SelectedIndexChanged
            ' ignores it.
            ComboPicNumUserFormat.SelectedIndex = emPicNumUserFormatArrayIndex
            If (mPicNum.m_PicNumFormat = 3) Then
                ' The active user format is added to the history if missing, and the combo text is
                ' then forced to it, overriding the item chosen by SelectedIndex.
                PushDefaultstrFormatToPicNumUserFormatArray(mPicNum.m_strPicNumFormatLeft & "#" & mPicNum.m_strPicNumFormatRight)
                ComboPicNumUserFormat.Text = mPicNum.m_strPicNumFormatLeft & "#" & mPicNum.m_strPicNumFormatRight
                ComboPicNumUserFormat.Enabled = True
            Else
                ComboPicNumUserFormat.Enabled = False
            End If

            Me.TabControl1.SelectedIndex = frmPicReg.FlagShowSelectKind
        ElseIf m_FlagSettingDialog = EnumSettingDialogFrom.mm_FromLayoutEdit Then
            ' The style entry is addressed by the layout editor's tab, sheet and selected-paper
            ' values, the same indices btnOK_Click writes back to.
            With LayoutEdit
                tmFileExtention = tmStyle(.TabNum, .SheetNum, .emFlagSelectedPaper).tmFileExtention
                OptExtention(tmFileExtention).Checked = True

                tmPictureDateFormat = tmStyle(.TabNum, .SheetNum, .emFlagSelectedPaper).tmPictureDateFormat
                OptPictureDate(tmPictureDateFormat).Checked = True
                tmstrDatePrefix = tmStyle(.TabNum, .SheetNum, .emFlagSelectedPaper).tmstrDatePrefix
                If (tmStyle(.TabNum, .SheetNum, .emFlagSelectedPaper).tmFlagDatePrefix = True) Then
                    CheckPrefix.CheckState = CheckState.Checked
                    TextPrefix.Text = tmstrDatePrefix
                Else
                    CheckPrefix.CheckState = CheckState.Unchecked
                    Label1.Enabled = False
                    TextPrefix.Text = tmstrDatePrefix
                    TextPrefix.Enabled = False
                End If

                txtStartNum.Text = tmStyle(.TabNum, .SheetNum, .emFlagSelectedPaper).tmPicStartNum
                IndexNum = tmStyle(.TabNum, .SheetNum, .emFlagSelectedPaper).tmPicNumFormat
                OptPicNumFormat(IndexNum).Checked = True
                ComboPicNumUserFormat.SelectedIndex = emPicNumUserFormatArrayIndex
                If (tmStyle(.TabNum, .SheetNum, .emFlagSelectedPaper).tmPicNumFormat = 3) Then
                    PushDefaultstrFormatToPicNumUserFormatArray(tmStyle(.TabNum, .SheetNum, .emFlagSelectedPaper).tmstrPicNumFormatLeft & "#" & tmStyle(.TabNum, .SheetNum, .emFlagSelectedPaper).tmstrPicNumFormatRight)
                    ComboPicNumUserFormat.Text = tmStyle(.TabNum, .SheetNum, .emFlagSelectedPaper).tmstrPicNumFormatLeft & "#" & tmStyle(.TabNum, .SheetNum, .emFlagSelectedPaper).tmstrPicNumFormatRight
                    ComboPicNumUserFormat.Enabled = True
                Else
                    ComboPicNumUserFormat.Enabled = False
                End If
                Me.TabControl1.SelectedIndex = 0
            End With
        Else
            ' Other callers may only change numbering, so the file-name and date tabs are hidden
            ' and those settings are left untouched on OK.
            _tabPageManager.ChangeTabPageVisible(0, False)
            _tabPageManager.ChangeTabPageVisible(1, False)
            _tabPageManager.ChangeTabPageVisible(2, True)

            txtStartNum.Text = mPicNum.m_PicStartNum
            IndexNum = mPicNum.m_PicNumFormat
            OptPicNumFormat(IndexNum).Checked = True
            ComboPicNumUserFormat.SelectedIndex = emPicNumUserFormatArrayIndex
            If (mPicNum.m_PicNumFormat = 3) Then
                PushDefaultstrFormatToPicNumUserFormatArray(mPicNum.m_strPicNumFormatLeft & "#" & mPicNum.m_strPicNumFormatRight)
                ComboPicNumUserFormat.Text = mPicNum.m_strPicNumFormatLeft & "#" & mPicNum.m_strPicNumFormatRight
                ComboPicNumUserFormat.Enabled = True
            Else
                ComboPicNumUserFormat.Enabled = False
            End If
        End If

        ' Series numbering is offered unless the album tab index is 0 and GetArcAlbumIndex(0)
        ' returns 0.
        If (cAlbumMultiShow.m_AlbumTabIndex = 0) Then
            If cAlbumMultiShow.GetArcAlbumIndex(0) = 0 Then
                OptSeriesNum.Enabled = False
            Else
                OptSeriesNum.Enabled = True
            End If
        Else
            OptSeriesNum.Enabled = True
        End If
        ' With series numbering available, the stored kind decides which option starts checked.
        If OptSeriesNum.Enabled = True Then
            If mPicNum.m_StartNumKind = mPicNum.EnumStartNumKind.MM_StartNum Then
                OptStartNum.Checked = True
            Else
                OptSeriesNum.Checked = True
            End If
        Else
            ' When series numbering is unavailable, the start-number kind is also written to
            ' mPicNum right away, so it stays even if the dialog is cancelled.
            OptStartNum.Checked = True
            mPicNum.m_StartNumKind = mPicNum.EnumStartNumKind.MM_StartNum
        End If
    End Sub


    ''' <summary>
    ''' Records the tag of the newly checked button; the unchecking event of the other button in the
    ''' group is ignored by the Checked test.
    ''' </summary>
    Private Sub OptExtention_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Index As Integer

        With Me
            If DirectCast(sender, RadioButton).Checked = True Then
                ' Tag is an Object holding an Integer, converted implicitly to the index.
                Index = DirectCast(sender, RadioButton).Tag

                tmFileExtention = Index
            End If
        End With
    End Sub

    Private Sub OptPictureDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Index As Integer

        If DirectCast(sender, RadioButton).Checked = True Then
            Index = DirectCast(sender, RadioButton).Tag

            tmPictureDateFormat = Index
        End If
    End Sub

    ''' <summary>
    ''' Besides recording the format index, enables the user-format combo only for format 3; the
    ''' combo's EnabledChanged event then repaints Frame2.
    ''' </summary>
    Private Sub OptPicNumFormat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Index As Integer

        If DirectCast(sender, RadioButton).Checked = True Then
            Index = DirectCast(sender, RadioButton).Tag

            IndexNum = Index
            If (Index = 3) Then
                ComboPicNumUserFormat.Enabled = True
            Else
                ComboPicNumUserFormat.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Chooses a page number for the layout. Single-page layouts return m_PageNumL. Otherwise, e.g.
    ''' m_PageNumL = 4: a selected page of 5 returns 5, a selected page of 9 returns 4; with both
    ''' values 0 the selected page matches m_PageNumL and the result is 1.
    ''' </summary>
    Private Function GetPageNum() As Integer
        If LayoutType = LayoutPage.SinglePage Then
            Return m_PageNumL
        Else
            ' The selected page counts only when it is the left page or the one after it in the
            ' current spread.
            If (m_SelectedPageNum = m_PageNumL) Or (m_SelectedPageNum = m_PageNumL + 1) Then
                If (m_SelectedPageNum <> 0) Then
                    Return (m_SelectedPageNum)
                ElseIf (m_PageNumL <> 0) Then
                    Return (m_PageNumL + 1)
                Else
                    Return 1
                End If
            ElseIf (m_PageNumL <> 0) Then
                Return (m_PageNumL)
            Else
                Return 1
            End If
        End If
    End Function

    ''' <summary>
    ''' Writes the pending choices to the target of the current mode. For format 3 an invalid combo
    ''' text ends the method with the dialog still open; fields assigned earlier in the same branch
    ''' stay written.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim Pos As Integer
        Dim strFormat As String = String.Empty
        Dim strLeft As String
        Dim strRight As String

        With Me
            ' From picture registration each value goes both to mPicNum and to cPublicVar.tmStyle
            ' at the selected tab, sheet and paper.
            If m_FlagSettingDialog = EnumSettingDialogFrom.mm_FromPicReg Then

                Dim Tab As Integer = cPublicVar.m_SelectedTabNum
                Dim Sheet As Integer = cPublicVar.m_SelectedPicSheetNum
                Dim Paper As Integer = cPublicVar.m_FlagSelectedPaper

                mPicNum.m_FileExtention = tmFileExtention
                cPublicVar.tmStyle(Tab, Sheet, Paper).tmFileExtention = tmFileExtention

                mPicNum.m_PictureDateFormat = tmPictureDateFormat
                cPublicVar.tmStyle(Tab, Sheet, Paper).tmPictureDateFormat = tmPictureDateFormat


                ' mPicNum takes the box text while tmStyle takes tmstrDatePrefix; both hold the
                ' same value because TextPrefix_TextChanged keeps the field in step. With the box
                ' unticked only the flag is cleared, and the stored prefix text is kept.
                If CheckPrefix.Checked = True Then
                    mPicNum.m_FlagDatePrefix = True
                    mPicNum.m_strDatePrefix = TextPrefix.Text
                    cPublicVar.tmStyle(Tab, Sheet, Paper).tmFlagDatePrefix = True
                    cPublicVar.tmStyle(Tab, Sheet, Paper).tmstrDatePrefix = tmstrDatePrefix
                Else
                    mPicNum.m_FlagDatePrefix = False
                    cPublicVar.tmStyle(Tab, Sheet, Paper).tmFlagDatePrefix = False
                End If

                ' Formats 0 to 2 write fixed left and right strings around the number; format 3
                ' splits the user text instead.
                Select Case IndexNum
                    Case 0
                        mPicNum.m_PicNumFormat = 0
                        mPicNum.m_strPicNumFormatLeft = "写真番号("
                        mPicNum.m_strPicNumFormatRight = ")"
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmPicNumFormat = 0
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatLeft = "写真番号("
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatRight = ")"
                    Case 1
                        mPicNum.m_PicNumFormat = 1
                        mPicNum.m_strPicNumFormatLeft = "NO."
                        mPicNum.m_strPicNumFormatRight = ""
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmPicNumFormat = 1
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatLeft = "NO."
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatRight = ""
                    Case 2
                        mPicNum.m_PicNumFormat = 2
                        mPicNum.m_strPicNumFormatLeft = "("
                        mPicNum.m_strPicNumFormatRight = ")"
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmPicNumFormat = 2
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatLeft = "("
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatRight = ")"
                    Case 3  '2007/03/31 ユーザー設定のため追加
                        ' The check sets mPicNum.m_PicNumFormat to 3 itself, which is why this
                        ' case assigns only the left and right strings to mPicNum.
                        If CheckComboPicNumUserFormatText(strFormat) = False Then
                            Exit Sub
                        End If
                        ' Splits at the first '#', e.g. "Pic-#-A" gives left "Pic-" and right
                        ' "-A"; any later '#' stays in the right part. The check guarantees Pos is
                        ' at least 0.
                        Pos = strFormat.IndexOf("#")
                        strLeft = strFormat.Substring(0, Pos)
                        strRight = strFormat.Substring(Pos + 1)
                        mPicNum.m_strPicNumFormatLeft = strLeft
                        mPicNum.m_strPicNumFormatRight = strRight
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmPicNumFormat = 3
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatLeft = strLeft
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatRight = strRight
                End Select
                ' Val reads the leading numeric part of the text, so an empty box gives 0; the
                ' KeyPress filter keeps typed input to digits.
                mPicNum.m_PicStartNum = Val(txtStartNum.Text)
                cPublicVar.tmStyle(Tab, Sheet, Paper).tmPicStartNum = Val(txtStartNum.Text)

            ElseIf m_FlagSettingDialog = EnumSettingDialogFrom.mm_FromLayoutEdit Then
                ' From the layout editor only the tmStyle entry is written, at the editor's own
                ' tab, sheet and paper indices; mPicNum's file-extension and date fields are not
                ' changed.
                With LayoutEdit
                    Dim Tab As Integer = .TabNum
                    Dim Sheet As Integer = .SheetNum
                    Dim Paper As Integer = .emFlagSelectedPaper
                    ' The order of these writes differs from the registration branch but targets
                    ' the same style fields.
                    tmStyle(Tab, Sheet, Paper).tmPictureDateFormat = tmPictureDateFormat

                    If (CheckPrefix.Checked = True) Then
                        tmStyle(Tab, Sheet, Paper).tmFlagDatePrefix = True
                        tmStyle(Tab, Sheet, Paper).tmstrDatePrefix = tmstrDatePrefix
                    Else
                        tmStyle(Tab, Sheet, Paper).tmFlagDatePrefix = False
                    End If

                    tmStyle(Tab, Sheet, Paper).tmFileExtention = tmFileExtention

                    Select Case IndexNum
                        Case 0
                            tmStyle(Tab, Sheet, Paper).tmPicNumFormat = 0
                            tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatLeft = "写真番号("
                            tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatRight = ")"
                        Case 1
                            tmStyle(Tab, Sheet, Paper).tmPicNumFormat = 1
                            tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatLeft = "NO."
                            tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatRight = ""
                        Case 2
                            tmStyle(Tab, Sheet, Paper).tmPicNumFormat = 2
                            tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatLeft = "("
                            tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatRight = ")"
                        Case 3  '2007/03/31 ユーザー設定のため追加
                            If CheckComboPicNumUserFormatText(strFormat) = False Then
                                Exit Sub
                            End If
                            Pos = strFormat.IndexOf("#")
                            strLeft = strFormat.Substring(0, Pos)
                            strRight = strFormat.Substring(Pos + 1)
                            tmStyle(Tab, Sheet, Paper).tmPicNumFormat = 3
                            tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatLeft = strLeft
                            tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatRight = strRight
                    End Select
                    tmStyle(Tab, Sheet, Paper).tmPicStartNum = Val(txtStartNum.Text)
                End With
            Else
                ' In the third mode only numbering and start number are written, matching the
                ' single tab that Load left visible.
                Dim Tab As Integer = cPublicVar.m_SelectedTabNum
                Dim Sheet As Integer = cPublicVar.m_SelectedPicSheetNum
                Dim Paper As Integer = cPublicVar.m_FlagSelectedPaper

                Select Case IndexNum
                    Case 0
                        mPicNum.m_PicNumFormat = 0
                        mPicNum.m_strPicNumFormatLeft = "写真番号("
                        mPicNum.m_strPicNumFormatRight = ")"
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmPicNumFormat = 0
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatLeft = "写真番号("
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatRight = ")"
                    Case 1
                        mPicNum.m_PicNumFormat = 1
                        mPicNum.m_strPicNumFormatLeft = "NO."
                        mPicNum.m_strPicNumFormatRight = ""
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmPicNumFormat = 1
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatLeft = "NO."
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatRight = ""
                    Case 2
                        mPicNum.m_PicNumFormat = 2
                        mPicNum.m_strPicNumFormatLeft = "("
                        mPicNum.m_strPicNumFormatRight = ")"
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmPicNumFormat = 2
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatLeft = "("
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatRight = ")"
                    Case 3  '2007/03/31 ユーザー設定のため追加
                        If CheckComboPicNumUserFormatText(strFormat) = False Then
                            Exit Sub
                        End If
                        Pos = strFormat.IndexOf("#")
                        strLeft = strFormat.Substring(0, Pos)
                        strRight = strFormat.Substring(Pos + 1)
                        mPicNum.m_strPicNumFormatLeft = strLeft
                        mPicNum.m_strPicNumFormatRight = strRight
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmPicNumFormat = 3
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatLeft = strLeft
                        cPublicVar.tmStyle(Tab, Sheet, Paper).tmstrPicNumFormatRight = strRight
                End Select
                mPicNum.m_PicStartNum = Val(txtStartNum.Text)
                cPublicVar.tmStyle(Tab, Sheet, Paper).tmPicStartNum = Val(txtStartNum.Text)
            End If

            ' The start-number kind is saved in every mode, after the mode-specific writes.
            If OptStartNum.Checked = True Then
                mPicNum.m_StartNumKind = mPicNum.EnumStartNumKind.MM_StartNum
            Else
                mPicNum.m_StartNumKind = mPicNum.EnumStartNumKind.MM_SeriesNum
            End If

            ' The result is set before SetAlbumDirty and Close, so the caller reads OK only after
            ' all values are stored.
            Call cAlbum1.DoOpacity(Me)

            m_ReturnDialog = DialogResult.OK
            Call cAlbum1.SetAlbumDirty()
            Me.Close()
        End With
    End Sub

    ''' <summary>
    ''' Validates the combo text as a user number format and returns it through strFormat. It warns
    ''' and returns False when the text has no '#' or nothing but spaces before the first '#'. On
    ''' success it records the format in the history and sets m_PicNumUserFormatArrayRecentIndex to
    ''' its slot.
    ''' </summary>
    Private Function CheckComboPicNumUserFormatText(ByRef strFormat As String) As Boolean
        Dim Pos As Integer
        Dim Inx As Integer
        Dim i As Integer
        Dim strLeft As String

        With Me
            ' Only the first '#' is looked for; the same position is used later by btnOK_Click to
            ' split the text.
            Pos = ComboPicNumUserFormat.Text.IndexOf("#")
            If (Pos = -1) Then
                MessageBox.Show("番号に置き換わる#がありません。文字列のいずれかの位置に#を入力して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ComboPicNumUserFormat.Select()
                Return (False)
            End If
            ' Trim means a left part of only spaces counts as empty, e.g. "  #" is rejected.
            strLeft = Trim(ComboPicNumUserFormat.Text.Substring(0, Pos))
            If (strLeft = "") Then
                MessageBox.Show("#の左側に文字記号がありません。#の左側に何かの文字記号を入力して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ComboPicNumUserFormat.Select()
                Return (False)
            End If

            ' This assignment to mPicNum happens in every dialog mode, including the layout-editor
            ' one.
            mPicNum.m_PicNumFormat = 3
            strFormat = ComboPicNumUserFormat.Text

            ' A format already present just becomes the recent index; in that case the shared
            ' array is not copied back.
            For Inx = 0 To GetUbound(emPicNumUserFormatArray, 0)
                If strFormat = emPicNumUserFormatArray(Inx) Then
                    m_PicNumUserFormatArrayRecentIndex = Inx
                    Return (True)
                End If
            Next

            ' Otherwise the first empty slot is used, and i stays -1 when all ten are full.
            i = -1
            For Inx = 0 To GetUbound(emPicNumUserFormatArray, 0)
                If (emPicNumUserFormatArray(Inx) = String.Empty) Then
                    i = Inx
                    Exit For
                End If
            Next
            ' With a full history the oldest entry in slot 0 is dropped: slots 1 to 9 move down
            ' one and the new format goes into slot 9, e.g. A0..A9 plus "X#" becomes A1..A9, "X#"
            ' with recent index 9.
            If (i = -1) Then
                For Inx = 0 To GetUbound(emPicNumUserFormatArray, 0) - 1
                    emPicNumUserFormatArray(Inx) = emPicNumUserFormatArray(Inx + 1)
                Next
                emPicNumUserFormatArray(GetUbound(emPicNumUserFormatArray, 0)) = strFormat
                m_PicNumUserFormatArrayRecentIndex = GetUbound(emPicNumUserFormatArray, 0)
            Else
                emPicNumUserFormatArray(i) = strFormat
                m_PicNumUserFormatArrayRecentIndex = i
            End If
            ' The updated local history replaces the shared one so later dialogs see the new
            ' entry.
            Array.Copy(emPicNumUserFormatArray, m_PicNumUserFormatArray, emPicNumUserFormatArray.Length)

            Return (True)
        End With
    End Function

    ''' <summary>
    ''' Enables the prefix box with the checkbox. Re-ticking restores the last prefix kept in
    ''' tmstrDatePrefix.
    ''' </summary>
    Private Sub CheckPrefix_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckPrefix.CheckedChanged
        With Me
            If CheckPrefix.Checked = True Then
                TextPrefix.Enabled = True
                TextPrefix.Text = tmstrDatePrefix
            Else
                TextPrefix.Enabled = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Keeps tmstrDatePrefix in step with the box, including while Load sets the text.
    ''' </summary>
    Private Sub TextPrefix_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextPrefix.TextChanged
        tmstrDatePrefix = TextPrefix.Text
    End Sub

    ''' <summary>
    ''' Lets through only digit characters and Backspace in the start-number box; Enter is swallowed
    ''' and everything else is rejected by setting Handled.
    ''' </summary>
    Private Sub txtStartNum_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStartNum.KeyPress
        Dim KeyAscii As Integer = AscW(e.KeyChar)

        With Me
            Select Case KeyAscii
                ' Keys.Enter is 13 and Keys.Back is 8, which match the character codes of those
                ' keys.
                Case Keys.Enter
                    e.Handled = True
                    Exit Sub
                Case Keys.Back
                    Exit Sub
                ' Codes 48 to 57 are '0' to '9' and are accepted by leaving Handled False; Keys.D0
                ' to Keys.D9 cover the same range.
                Case 48 To 57
                Case Keys.D0 To Keys.D9
                Case Else
                    e.Handled = True
            End Select
        End With
    End Sub

    Private Sub Frame1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame1.Paint
        cAlbum1.GroupBoxDraw3DStyle(DirectCast(sender, GroupBox), e.Graphics)
    End Sub

    ''' <summary>
    ''' Besides the 3D frame, draws an L-shaped connector to the left of the user-format combo,
    ''' black when the combo is enabled and dark gray when not.
    ''' </summary>
    Private Sub Frame2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame2.Paint
        Dim BaseX As Integer = 3
        Dim X As Integer = 10
        Dim cLine As Color
        Dim Pen As Pen

        cAlbum1.GroupBoxDraw3DStyle(DirectCast(sender, GroupBox), e.Graphics)
        With Me
            ' X becomes 13, so the horizontal line runs from 3 to 16 pixels left of the combo.
            X += BaseX
            If (ComboPicNumUserFormat.Enabled = True) Then
                cLine = Color.Black
            Else
                cLine = Color.DarkGray
            End If
            Pen = New System.Drawing.Pen(cLine, 1)
            ' Horizontal segment at the combo's vertical middle; Height / 2 is a floating division
            ' rounded by CInt.
            e.Graphics.DrawLine(Pen, ComboPicNumUserFormat.Left - 3, CInt(ComboPicNumUserFormat.Top + ComboPicNumUserFormat.Height / 2), ComboPicNumUserFormat.Left - X - 3, CInt(ComboPicNumUserFormat.Top + ComboPicNumUserFormat.Height / 2))
            ' Vertical segment at 16 pixels left of the combo, rising from the middle to 10 pixels
            ' above it (X - 3 = 10).
            e.Graphics.DrawLine(Pen, ComboPicNumUserFormat.Left - X - 3, CInt(ComboPicNumUserFormat.Top + ComboPicNumUserFormat.Height / 2) - X + 3, ComboPicNumUserFormat.Left - X - 3, CInt(ComboPicNumUserFormat.Top + ComboPicNumUserFormat.Height / 2))
            Pen.Dispose()
        End With
    End Sub

    Private Sub FrameFileName_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles FrameFileName.Paint
        cAlbum1.GroupBoxDraw3DStyle(DirectCast(sender, GroupBox), e.Graphics)
    End Sub

    Private Sub FramePictureDate_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles FramePictureDate.Paint
        cAlbum1.GroupBoxDraw3DStyle(DirectCast(sender, GroupBox), e.Graphics)
    End Sub

    Private Sub GroupBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
        cAlbum1.GroupBoxDraw3DStyle(DirectCast(sender, GroupBox), e.Graphics)
    End Sub
    
    ''' <summary>
    ''' The Refresh makes Frame2_Paint redraw the connector in the color for the new enabled state.
    ''' </summary>
    Private Sub ComboPicNumUserFormat_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboPicNumUserFormat.EnabledChanged
        Frame2.Refresh()
    End Sub

    ''' <summary>
    ''' Records the user's combo choice only after Shown, so the SelectedIndex assignments made in
    ''' Load do not count.
    ''' </summary>
    Private Sub ComboPicNumUserFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboPicNumUserFormat.SelectedIndexChanged
        If FlagFormShown = False Then Exit Sub
        emPicNumUserFormatArrayIndex = DirectCast(sender, ComboBox).SelectedIndex
    End Sub

    ''' <summary>
    ''' Shown fires after Load completes, which is what opens the guard in the SelectedIndexChanged
    ''' handler.
    ''' </summary>
    Private Sub frmPicInfoFormat_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        FlagFormShown = True
    End Sub

    ''' <summary>
    ''' Closes without writing anything; FormClosing still applies DoOpacity and FormClosed still
    ''' restores the tabs.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The OK and Cancel buttons get their icons drawn over the standard paint by the shared
    ''' cAlbum1 helpers.
    ''' </summary>
    Private Sub btnOK_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint
        cAlbum1.btnOKDrawIcon(DirectCast(sender, Button), e.Graphics)
    End Sub

    Private Sub btnCancel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
        cAlbum1.btnCancelDrawIcon(DirectCast(sender, Button), e.Graphics)
    End Sub
End Class
End Namespace

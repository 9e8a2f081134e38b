' Builds the controls of the measurement-tool setting dialogs in code and converts between what a
' combo box shows and the value a drawing object stores. Each DlgSetup routine fills a list, the
' matching DlgSet routine selects a stored value in it (clamping, or falling back to the first
' item when the value is absent), and the matching DlgGet routine turns the selection back into a
' value. PoleSettingPanel combines these helpers. LoadSettings copies one pole kind's cPublicVar
' defaults through a cPole into the controls, and SaveSettings reads the controls into a new cPole
' and writes its fields back to the same defaults. A selection can only be set once its list is
' filled, which the panel's constructor does first.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' The choice lists shared by the setting dialogs of the measurement tools (dimension, survey
''' pole, red-white scale, lead line, added line): colours of the 40-colour palette, line
''' weights, line styles, arrow heads and fonts, each kept as the index or value the drawing
''' objects store.
''' </summary>
Friend Module mDrawSettingDialog

    ''' <summary>
    ''' Parallel to PenStyleTexts: entry i of one array matches entry i of the other, and
    ''' DlgGetPenStyle uses the combo's SelectedIndex to index this array.
    ''' </summary>
    Private ReadOnly PenStyleValues() As mObjectCommon.cPenStyle = { _
        mObjectCommon.cPenStyle.mm_PS_SOLID, mObjectCommon.cPenStyle.mm_PS_DASH, mObjectCommon.cPenStyle.mm_PS_DOT, _
        mObjectCommon.cPenStyle.mm_PS_DASHDOT, mObjectCommon.cPenStyle.mm_PS_FLATDOT, mObjectCommon.cPenStyle.mm_PS_NULL}
    Private ReadOnly PenStyleTexts() As String = {"実線", "破線", "点線", "一点鎖線", "角丸点線", "線なし"}

    ''' <summary>
    ''' Parallel to ArrowHeadTexts. The arrow combo always gets all four texts, so its SelectedIndex
    ''' indexes this array directly.
    ''' </summary>
    Private ReadOnly ArrowHeadValues() As mArrowObject.EnumArrowHeadStyle = { _
        mArrowObject.EnumArrowHeadStyle.mm_None, mArrowObject.EnumArrowHeadStyle.mm_OpenLine, _
        mArrowObject.EnumArrowHeadStyle.mm_Triangle, mArrowObject.EnumArrowHeadStyle.mm_Circle}
    Private ReadOnly ArrowHeadTexts() As String = {"なし", "矢印", "三角", "丸"}

    ''' <summary>
    ''' A label with the given text at (x, y) in parent.
    ''' </summary>
    Friend Function DlgAddLabel(ByVal parent As Control, ByVal text As String, ByVal x As Integer, ByVal y As Integer) As Label
        Dim l As New Label()
        l.AutoSize = True
        ' The label is placed 3 pixels below the row top y, which the combo, number or text box at
        ' the same y uses as its own top.
        l.Location = New Point(x, y + 3)
        l.Text = text
        parent.Controls.Add(l)
        Return l
    End Function

    ''' <summary>
    ''' A drop-down list at (x, y) in parent.
    ''' </summary>
    Friend Function DlgAddCombo(ByVal parent As Control, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer) As ComboBox
        Dim c As New ComboBox()
        ' DropDownList lets the user only pick an existing item, so SelectedIndex is all the
        ' DlgGet routines need to read.
        c.DropDownStyle = ComboBoxStyle.DropDownList
        c.Location = New Point(x, y)
        c.Size = New Size(w, 20)
        parent.Controls.Add(c)
        Return c
    End Function

    Friend Function DlgAddNumber(ByVal parent As Control, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, _
                              ByVal min As Decimal, ByVal max As Decimal, ByVal decimals As Integer) As NumericUpDown
        Dim n As New NumericUpDown()
        n.Location = New Point(x, y)
        n.Size = New Size(w, 19)
        n.Minimum = min
        n.Maximum = max
        n.DecimalPlaces = decimals
        ' The arrows step by the smallest shown digit: with 1 decimal the Increment is 10^-1 =
        ' 0.1. With 0 decimals the control's default increment stays.
        If decimals > 0 Then n.Increment = CDec(10 ^ -decimals)
        n.TextAlign = HorizontalAlignment.Right
        parent.Controls.Add(n)
        Return n
    End Function

    Friend Function DlgAddCheck(ByVal parent As Control, ByVal text As String, ByVal x As Integer, ByVal y As Integer) As CheckBox
        Dim c As New CheckBox()
        c.AutoSize = True
        ' The check box is placed 1 pixel below the row top, where the label helper uses 3.
        c.Location = New Point(x, y + 1)
        c.Text = text
        parent.Controls.Add(c)
        Return c
    End Function

    Friend Function DlgAddText(ByVal parent As Control, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer) As TextBox
        Dim t As New TextBox()
        t.Location = New Point(x, y)
        t.Size = New Size(w, 19)
        parent.Controls.Add(t)
        Return t
    End Function

    Friend Sub DlgSetNumber(ByVal n As NumericUpDown, ByVal value As Double)
        ' Rounds to the box's decimal places and clamps into Minimum..Maximum, because
        ' NumericUpDown refuses a Value outside its range. For example, 25.37 in the pole width
        ' box (1 decimal, 0.1 to 20) becomes 25.4 and then 20.
        Dim d As Decimal = CDec(Math.Round(value, n.DecimalPlaces))
        If d < n.Minimum Then d = n.Minimum
        If d > n.Maximum Then d = n.Maximum
        n.Value = d
    End Sub

    ''' <summary>
    ''' Mono's NumericUpDown may not have taken a text typed into it yet (its Value is the earlier
    ''' one): each box's text, given to it again after an empty one, is taken as typed. OK calls this
    ''' before it reads the boxes.
    ''' </summary>
    Friend Sub DlgTakeTypedNumbers(ByVal ParamArray boxes() As NumericUpDown)
        For Each n As NumericUpDown In boxes
            Dim t As String = n.Text : n.Text = "" : n.Text = t
        Next
    End Sub

#Region "色"
    ''' <summary>
    ''' Palette indexes 0 to 39, and -1 (none) first when allowNone.
    ''' </summary>
    Friend Sub DlgSetupColorCombo(ByVal cb As ComboBox, ByVal allowNone As Boolean)
        cb.Items.Clear()
        ' The items are plain integers (palette indexes). ColorCombo_DrawItem paints each one as a
        ' colour swatch or the word なし, so the numbers are never shown.
        cb.DrawMode = DrawMode.OwnerDrawFixed
        If allowNone Then cb.Items.Add(-1)
        For i As Integer = 0 To 39
            cb.Items.Add(i)
        Next
        ' Removing before adding means a second setup call on the same combo does not attach the
        ' handler twice; RemoveHandler does nothing if the handler is not attached.
        RemoveHandler cb.DrawItem, AddressOf ColorCombo_DrawItem
        AddHandler cb.DrawItem, AddressOf ColorCombo_DrawItem
    End Sub

    Private Sub ColorCombo_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        e.DrawBackground()
        ' e.Index is -1 when the box has no item to draw, such as the closed box with nothing
        ' selected; only the background is painted then.
        If e.Index < 0 Then Exit Sub
        Dim cb As ComboBox = DirectCast(sender, ComboBox)
        Dim idx As Integer = CInt(cb.Items(e.Index))
        ' The swatch is inset 3 pixels at the sides and 2 at the top and bottom: a 90 by 16 item
        ' gets an 84 by 12 swatch.
        Dim r As New Rectangle(e.Bounds.X + 3, e.Bounds.Y + 2, e.Bounds.Width - 6, e.Bounds.Height - 4)
        If idx < 0 Then
            Using b As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString("なし", e.Font, b, e.Bounds.X + 3, e.Bounds.Y + 1)
            End Using
        Else
            ' retColor gives a Win32 colour value, which FromWin32 converts to a .NET Color for
            ' the brush.
            Using b As New SolidBrush(ColorTranslator.FromWin32(mObjectDraw.retColor(idx)))
                e.Graphics.FillRectangle(b, r)
            End Using
            e.Graphics.DrawRectangle(Pens.Black, r)
        End If
        e.DrawFocusRectangle()
    End Sub

    Friend Sub DlgSetColorIndex(ByVal cb As ComboBox, ByVal idx As Integer)
        ' IndexOf compares the boxed integers by value. An index that has no item, such as -1 in a
        ' box without "none" or 40, falls back to the none item, and failing that to item 0. For
        ' example, with allowNone False and idx -1, both lookups give -1 and palette colour 0 is
        ' selected.
        Dim i As Integer = cb.Items.IndexOf(idx)
        If i < 0 Then i = cb.Items.IndexOf(-1)
        If i < 0 Then i = 0
        cb.SelectedIndex = i
    End Sub

    Friend Function DlgGetColorIndex(ByVal cb As ComboBox) As Integer
        ' No selection reads as -1, the same value the none item holds.
        If cb.SelectedIndex < 0 Then Return -1
        Return CInt(cb.Items(cb.SelectedIndex))
    End Function
#End Region

#Region "線"
    ''' <summary>
    ''' Line weight indexes 0 to 9 (0.25pt to 6pt).
    ''' </summary>
    Friend Sub DlgSetupLineWeightCombo(ByVal cb As ComboBox)
        cb.Items.Clear()
        For i As Integer = 0 To 9
            ' Item i is line weight index i, shown with two decimals and "pt". GetToPole stores
            ' the SelectedIndex directly as the weight index.
            cb.Items.Add(mObjectDraw.retLineWeight(i).ToString("0.00") & "pt")
        Next
    End Sub

    Friend Sub DlgSetLineWeightIndex(ByVal cb As ComboBox, ByVal idx As Integer)
        ' Clamps into 0..Count-1, so 12 becomes 9 with ten items. On an empty list the result is
        ' -1, which clears the selection.
        If idx < 0 Then idx = 0
        If idx > cb.Items.Count - 1 Then idx = cb.Items.Count - 1
        cb.SelectedIndex = idx
    End Sub

    Friend Sub DlgSetupPenStyleCombo(ByVal cb As ComboBox, ByVal allowNull As Boolean)
        cb.Items.Clear()
        For i As Integer = 0 To PenStyleTexts.Length - 1
            ' mm_PS_NULL is dropped when not allowed. Because it is the last entry of the arrays,
            ' no other item's index shifts, and SelectedIndex still matches PenStyleValues.
            If PenStyleValues(i) = mObjectCommon.cPenStyle.mm_PS_NULL And Not allowNull Then Continue For
            cb.Items.Add(PenStyleTexts(i))
        Next
    End Sub

    Friend Sub DlgSetPenStyle(ByVal cb As ComboBox, ByVal value As mObjectCommon.cPenStyle)
        ' A value not in the array, or one past the shown items (mm_PS_NULL at index 5 when only 5
        ' items are listed), selects the first item, solid.
        Dim i As Integer = Array.IndexOf(PenStyleValues, value)
        If i < 0 Or i > cb.Items.Count - 1 Then i = 0
        cb.SelectedIndex = i
    End Sub

    Friend Function DlgGetPenStyle(ByVal cb As ComboBox) As mObjectCommon.cPenStyle
        ' No selection reads as a solid line.
        If cb.SelectedIndex < 0 Then Return mObjectCommon.cPenStyle.mm_PS_SOLID
        Return PenStyleValues(cb.SelectedIndex)
    End Function

    Friend Sub DlgSetupArrowHeadCombo(ByVal cb As ComboBox)
        cb.Items.Clear()
        cb.Items.AddRange(ArrowHeadTexts)
    End Sub

    Friend Sub DlgSetArrowHead(ByVal cb As ComboBox, ByVal value As mArrowObject.EnumArrowHeadStyle)
        ' An unknown value selects the first item, なし.
        Dim i As Integer = Array.IndexOf(ArrowHeadValues, value)
        If i < 0 Then i = 0
        cb.SelectedIndex = i
    End Sub

    Friend Function DlgGetArrowHead(ByVal cb As ComboBox) As mArrowObject.EnumArrowHeadStyle
        ' No selection reads as no arrow head.
        If cb.SelectedIndex < 0 Then Return mArrowObject.EnumArrowHeadStyle.mm_None
        Return ArrowHeadValues(cb.SelectedIndex)
    End Function

    Friend Sub DlgSetupArrowSizeCombo(ByVal cb As ComboBox)
        cb.Items.Clear()
        cb.Items.AddRange(New Object() {"小", "中", "大"})
    End Sub
#End Region

#Region "フォント"
    ''' <summary>
    ''' The font names of the program's font list; the item index is the font index the objects
    ''' store.
    ''' </summary>
    Friend Sub DlgSetupFontNameCombo(ByVal cb As ComboBox)
        If mFontName.FontNameArray Is Nothing Then mFontName.SetFontNameArray()
        cb.Items.Clear()
        ' The items are the array's own strings in order, so item i is font index i.
        cb.Items.AddRange(mFontName.FontNameArray)
    End Sub

    Friend Sub DlgSetFontNameIndex(ByVal cb As ComboBox, ByVal idx As Integer)
        ' A font index outside the list selects the first font.
        If idx < 0 Or idx > cb.Items.Count - 1 Then idx = 0
        cb.SelectedIndex = idx
    End Sub

    ''' <summary>
    ''' Font sizes of the size list (6 to 72 points); the item index is the list index that
    ''' retFontSize turns into points.
    ''' </summary>
    Friend Sub DlgSetupFontSizeCombo(ByVal cb As ComboBox)
        cb.Items.Clear()
        ' This gives 41 items, indexes 0 to 40. ComboFontSizeSetting gives the same count while
        ' m_MaxFontSize is 72, but the bound here is fixed and does not follow that field.
        For i As Integer = 0 To 40
            cb.Items.Add(cDrawPicture.retFontSize(i).ToString)
        Next
    End Sub

    Friend Sub DlgSetFontSizeIndex(ByVal cb As ComboBox, ByVal idx As Integer)
        If idx < 0 Then idx = 0
        ' Out-of-range indexes are clamped to the ends of the list: 50 becomes 40.
        If idx > cb.Items.Count - 1 Then idx = cb.Items.Count - 1
        cb.SelectedIndex = idx
    End Sub

    ''' <summary>
    ''' 標準 (index 0) and 太字 (index 1), as the bold indexes of the settings.
    ''' </summary>
    Friend Sub DlgSetupFontBoldCombo(ByVal cb As ComboBox)
        cb.Items.Clear()
        cb.Items.AddRange(New Object() {"標準", "太字"})
    End Sub
#End Region

    ''' <summary>
    ''' OK and Cancel buttons at the lower right of the form, also set as its accept and cancel
    ''' buttons.
    ''' </summary>
    Friend Sub DlgAddOKCancel(ByVal f As Form, ByRef btnOK As Button, ByRef btnCancel As Button)
        btnOK = New Button()
        btnOK.Text = "OK"
        btnOK.Size = New Size(80, 26)
        ' The positions assume ClientSize is already final, so DlgSetDialogStyle must run before
        ' this routine. Cancel's right edge is at width - 10, there is a 6 pixel gap between the
        ' buttons, and both buttons end 10 pixels above the bottom.
        btnOK.Location = New Point(f.ClientSize.Width - 176, f.ClientSize.Height - 36)
        btnCancel = New Button()
        btnCancel.Text = "キャンセル"
        btnCancel.Size = New Size(80, 26)
        btnCancel.Location = New Point(f.ClientSize.Width - 90, f.ClientSize.Height - 36)
        ' Only Cancel closes the dialog by itself. OK has no DialogResult, so Enter or a click
        ' leaves the form open until the form's own OK handler reads the values and closes it.
        btnCancel.DialogResult = DialogResult.Cancel
        f.Controls.Add(btnOK)
        f.Controls.Add(btnCancel)
        f.AcceptButton = btnOK
        f.CancelButton = btnCancel
    End Sub

    ''' <summary>
    ''' The usual frame of these dialogs.
    ''' </summary>
    Friend Sub DlgSetDialogStyle(ByVal f As Form, ByVal text As String, ByVal w As Integer, ByVal h As Integer)
        ' With AutoScaleMode None, the fixed pixel positions used by the Dlg helpers are not
        ' rescaled for other font or DPI settings.
        f.AutoScaleMode = AutoScaleMode.None
        f.ClientSize = New Size(w, h)
        f.FormBorderStyle = FormBorderStyle.FixedDialog
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.ShowInTaskbar = False
        f.StartPosition = FormStartPosition.CenterParent
        f.Text = text
    End Sub

    ''' <summary>
    ''' The band lengths (metres) of the red-white scale, list index = the index of GetPoleInterval.
    ''' </summary>
    Friend Sub DlgSetupPoleIntervalCombo(ByVal cb As ComboBox)
        cb.Items.Clear()
        For i As Integer = 0 To 11
            ' Item i is interval index i, formatted with one decimal and "m". SetValues turns a
            ' stored length back into this index with GetPoleIntervalIndex, and GetToPole turns
            ' the index back into a length with GetPoleInterval.
            cb.Items.Add(mPoleObject.GetPoleInterval(i).ToString("0.0") & "m")
        Next
    End Sub

    ''' <summary>
    ''' A new pole with the attributes last set for its kind: the survey pole takes the
    ''' m_PoleMeasure* values, the red-white scale the m_Pole* values.
    ''' </summary>
    Friend Function DlgNewPoleFromSettings(ByVal FlagMeasurePole As Boolean) As cPole
        Dim p As New cPole
        With p
            .FlagMeasurePole = FlagMeasurePole
            .StartID = -1
            ' The flag chooses between two separate sets of cPublicVar defaults. SaveSettings
            ' writes back to the same set for the same flag.
            If FlagMeasurePole Then
                .PoleBackColorIndex = cPublicVar.m_PoleMeasureBackColorIndex
                .PoleForeColorIndex = cPublicVar.m_PoleMeasureForeColorIndex
                .LineColorIndex = cPublicVar.m_PoleMeasureLineColorIndex
                .LineWeightIndex = cPublicVar.m_PoleMeasureLineWeightIndex
                .PenStyle = cPublicVar.m_PoleMeasurePenStyle
                .PoleWidth = cPublicVar.m_PoleMeasureWidth
                .PoleInterval = cPublicVar.m_PoleMeasureInterval
                .StartColorIndex = cPublicVar.m_MeasureStartColorIndex
                .FlagEndRightAngle = cPublicVar.m_MeasureFlagEndRightAngle
            Else
                .PoleBackColorIndex = cPublicVar.m_PoleBackColorIndex
                .PoleForeColorIndex = cPublicVar.m_PoleForeColorIndex
                .LineColorIndex = cPublicVar.m_PoleLineColorIndex
                .LineWeightIndex = cPublicVar.m_PoleLineWeightIndex
                .PenStyle = cPublicVar.m_PolePenStyle
                .PoleWidth = cPublicVar.m_PoleWidth
                .PoleInterval = cPublicVar.m_PoleInterval
                .StartColorIndex = cPublicVar.m_StartColorIndex
                .FlagEndRightAngle = cPublicVar.m_FlagEndRightAngle
            End If
        End With
        Return p
    End Function

    ''' <summary>
    ''' The page (0 photo, 1 inset figure) whose objects the owner form has selected.
    ''' </summary>
    Friend Function DlgGetOwnerSelectedIndex(ByVal f As Form) As Integer
        ' Only a CommentInfo owner reports a page; any other form, or Nothing, gives page 0.
        If TypeOf f Is CommentInfo Then Return DirectCast(f, CommentInfo).GetSelectedIndex()
        Return 0
    End Function

    ''' <summary>
    ''' The selected objects of kind ObjType on page Index.
    ''' </summary>
    Friend Function DlgGetSelectedObjects(ByVal Index As Integer, ByVal ObjType As mObjectCommon.EnumObjectSelect) As List(Of Object)
        Dim lst As New List(Of Object)
        If mObjectCommon.SelectedObjectClass Is Nothing Then Return lst
        ' Row 0 of SelectedObjectClass holds each selection's object kind and row 1 its number (as
        ' DisplayPicture fills them), so the loop walks the second dimension and keeps only
        ' entries of the asked kind.
        For j As Integer = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            If mObjectCommon.SelectedObjectClass(0, j) = ObjType Then
                Dim o As Object = mObjectCommon.GetSelectedObjectClass(Index, j)
                ' Entries that GetSelectedObjectClass cannot resolve to an object are skipped, so
                ' the list may be shorter than the number of matching entries.
                If o IsNot Nothing Then lst.Add(o)
            End If
        Next
        Return lst
    End Function

End Module

''' <summary>
''' The attributes of a survey pole or red-white scale (band colours, outline, band width and
''' length, the colour the first band takes, square end), shown in the pole dialogs.
''' </summary>
Friend Class PoleSettingPanel
    Inherits GroupBox

    Friend ComboBackColor As ComboBox
    Friend ComboForeColor As ComboBox
    Friend ComboLineColor As ComboBox
    Friend ComboLineWeight As ComboBox
    Friend ComboPenStyle As ComboBox
    Friend numWidth As NumericUpDown
    Friend ComboInterval As ComboBox
    Friend ComboStartColor As ComboBox
    Friend chkEndRightAngle As CheckBox

    Public Sub New()
        Me.Text = "赤白帯"
        Me.Size = New Size(360, 150)
        ' Grid: labels at x 10 and 180, controls at x 70 and 240, in rows 28 pixels apart (y 20,
        ' 48, 76, 104).
        DlgAddLabel(Me, "帯の色1", 10, 20) : ComboBackColor = DlgAddCombo(Me, 70, 20, 90)
        DlgAddLabel(Me, "帯の色2", 180, 20) : ComboForeColor = DlgAddCombo(Me, 240, 20, 90)
        DlgAddLabel(Me, "輪郭線", 10, 48) : ComboLineColor = DlgAddCombo(Me, 70, 48, 90)
        ComboLineWeight = DlgAddCombo(Me, 170, 48, 70)
        ComboPenStyle = DlgAddCombo(Me, 250, 48, 90)
        DlgAddLabel(Me, "帯の幅", 10, 76) : numWidth = DlgAddNumber(Me, 70, 76, 60, 0.1D, 20, 1) : DlgAddLabel(Me, "mm", 132, 76)
        DlgAddLabel(Me, "帯の長さ", 180, 76) : ComboInterval = DlgAddCombo(Me, 240, 76, 90)
        DlgAddLabel(Me, "始点の帯", 10, 104) : ComboStartColor = DlgAddCombo(Me, 70, 104, 90)
        chkEndRightAngle = DlgAddCheck(Me, "終点を直角にする", 180, 104)
        ' The two band colours have no "none" item. The outline colour may be none (-1), and its
        ' pen style may be "no line".
        DlgSetupColorCombo(ComboBackColor, False)
        DlgSetupColorCombo(ComboForeColor, False)
        DlgSetupColorCombo(ComboLineColor, True)
        DlgSetupLineWeightCombo(ComboLineWeight)
        DlgSetupPenStyleCombo(ComboPenStyle, True)
        DlgSetupPoleIntervalCombo(ComboInterval)
        ' Start band item 0 is 色1 and item 1 is 色2, matching the stored StartColorIndex.
        ComboStartColor.Items.AddRange(New Object() {"色1", "色2"})
    End Sub

    Public Sub SetValues(ByVal BackColorIndex As Integer, ByVal ForeColorIndex As Integer, ByVal LineColorIndex As Integer, _
                         ByVal LineWeightIndex As Integer, ByVal PenStyle As mObjectCommon.cPenStyle, ByVal Width As Single, _
                         ByVal Interval As Single, ByVal StartColorIndex As Integer, ByVal FlagEndRightAngle As Boolean)
        DlgSetColorIndex(ComboBackColor, BackColorIndex)
        DlgSetColorIndex(ComboForeColor, ForeColorIndex)
        DlgSetColorIndex(ComboLineColor, LineColorIndex)
        DlgSetLineWeightIndex(ComboLineWeight, LineWeightIndex)
        DlgSetPenStyle(ComboPenStyle, PenStyle)
        DlgSetNumber(numWidth, Width)
        ' The index is set directly, without the fallback the other DlgSet routines apply.
        ComboInterval.SelectedIndex = mPoleObject.GetPoleIntervalIndex(Interval)
        ' Any start index other than 1 shows 色1.
        ComboStartColor.SelectedIndex = If(StartColorIndex = 1, 1, 0)
        chkEndRightAngle.Checked = FlagEndRightAngle
    End Sub

    Public Sub SetFromPole(ByVal p As cPole)
        SetValues(p.PoleBackColorIndex, p.PoleForeColorIndex, p.LineColorIndex, p.LineWeightIndex, p.PenStyle, _
                  p.PoleWidth, p.PoleInterval, p.StartColorIndex, p.FlagEndRightAngle)
    End Sub

    Public Sub GetToPole(ByVal p As cPole)
        p.PoleBackColorIndex = DlgGetColorIndex(ComboBackColor)
        p.PoleForeColorIndex = DlgGetColorIndex(ComboForeColor)
        p.LineColorIndex = DlgGetColorIndex(ComboLineColor)
        ' The weight index is taken as the item index; it is -1 if nothing is selected.
        p.LineWeightIndex = ComboLineWeight.SelectedIndex
        p.PenStyle = DlgGetPenStyle(ComboPenStyle)
        p.PoleWidth = CSng(numWidth.Value)
        p.PoleInterval = mPoleObject.GetPoleInterval(ComboInterval.SelectedIndex)
        ' Likewise, 0 for 色1, 1 for 色2, and -1 if nothing is selected.
        p.StartColorIndex = ComboStartColor.SelectedIndex
        p.FlagEndRightAngle = chkEndRightAngle.Checked
    End Sub

    ''' <summary>
    ''' Loads the defaults of the survey pole (m_PoleMeasure*) or of the red-white scale (m_Pole*).
    ''' </summary>
    Public Sub LoadSettings(ByVal FlagMeasurePole As Boolean)
        SetFromPole(DlgNewPoleFromSettings(FlagMeasurePole))
    End Sub

    Public Sub SaveSettings(ByVal FlagMeasurePole As Boolean)
        ' The new cPole only carries the control values to the copy below; the object itself is
        ' not kept.
        Dim p As New cPole
        GetToPole(p)
        If FlagMeasurePole Then
            cPublicVar.m_PoleMeasureBackColorIndex = p.PoleBackColorIndex
            cPublicVar.m_PoleMeasureForeColorIndex = p.PoleForeColorIndex
            cPublicVar.m_PoleMeasureLineColorIndex = p.LineColorIndex
            cPublicVar.m_PoleMeasureLineWeightIndex = p.LineWeightIndex
            cPublicVar.m_PoleMeasurePenStyle = p.PenStyle
            cPublicVar.m_PoleMeasureWidth = p.PoleWidth
            cPublicVar.m_PoleMeasureInterval = p.PoleInterval
            cPublicVar.m_MeasureStartColorIndex = p.StartColorIndex
            cPublicVar.m_MeasureFlagEndRightAngle = p.FlagEndRightAngle
        Else
            cPublicVar.m_PoleBackColorIndex = p.PoleBackColorIndex
            cPublicVar.m_PoleForeColorIndex = p.PoleForeColorIndex
            cPublicVar.m_PoleLineColorIndex = p.LineColorIndex
            cPublicVar.m_PoleLineWeightIndex = p.LineWeightIndex
            cPublicVar.m_PolePenStyle = p.PenStyle
            cPublicVar.m_PoleWidth = p.PoleWidth
            cPublicVar.m_PoleInterval = p.PoleInterval
            cPublicVar.m_StartColorIndex = p.StartColorIndex
            cPublicVar.m_FlagEndRightAngle = p.FlagEndRightAngle
        End If
    End Sub

End Class

End Namespace

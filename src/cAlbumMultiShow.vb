' Keeps a saved copy of every album group so the program can show one group at a time while every
' group stays available for counting, blank checks and output. Tab positions map to storage slots
' through mP, so nearly every lookup first turns a tab number into an album number with
' GetAlbumIndex. SetAlbumMultiArrays must size the per-group arrays before any group is saved.
' Switching the displayed group means saving the live state of m_AlbumTabIndex with
' AlbumMultiShowRestoreData, then loading the other slot with AlbumMultiShowSetData. The query
' helpers read the live variables for the displayed tab and the saved slot for any other, and the
' blank checks, group reset and output selection are built on these two copy routines.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' アルバムのグループ（タブ）ごとのデータを保持する。
    ''' 表示中のグループは公開変数（PicArray、tmPageInfo、m_colRect …）が持ち、
    ''' それ以外のグループは tempAlbum* の配列がアルバム番号（mP で引いた格納位置）ごとに持つ。
    ''' AlbumMultiShowRestoreData は公開変数 → tempAlbum*、AlbumMultiShowSetData は tempAlbum* → 公開変数。
    ''' </summary>
    Module cAlbumMultiShow

        ''' <summary>
        ''' Tab number of the group whose data is in the live variables. GetAlbumTotalpageNum,
        ''' GetAlbumPageInfo, GetPicFileNum and the blank checks compare against it to choose
        ''' between live values and a saved slot.
        ''' </summary>
        Public m_AlbumTabIndex As Integer               '表示中のタブ番号
        ''' <summary>
        ''' Number of groups. SetAlbumMultiArrays and InitialTabSetting size arrays and tabs to
        ''' exactly this many, and ResetmP grows mP to at least this many, so a change must be
        ''' followed by SetAlbumMultiArrays before any group is saved or loaded.
        ''' </summary>
        Public m_AlbumTabNum As Integer = 10            'グループ（タブ）数
        ''' <summary>
        ''' The index is the tab position and the value is the album slot; after ResetmP or fresh
        ''' growth each entry equals its own index. Example: with mP = {2, 0, 1}, tab 0 shows slot 2
        ''' and slot 0 is shown by tab 1.
        ''' </summary>
        Public mP() As Integer                          'タブ番号 → アルバム番号（格納位置）
        ''' <summary>
        ''' Indexed by album number, not tab number, so reordering tabs through mP moves names
        ''' together with their data.
        ''' </summary>
        Public m_AlbumGroupName() As String             'アルバム番号ごとのグループ名
        Public m_MouseOnTabIndex As Integer = -1

        ''' <summary>
        ''' コメント欄の写真番号表示の選択値（旧値 1,2,3 は 4,8,16 に置き換わる）
        ''' </summary>
        Public Enum enumShowComment As Integer
            showNoComent = 0
            ''' <summary>
            ''' Each nonzero member is a single distinct bit, so members can be combined with Or and
            ''' tested with And without overlapping.
            ''' </summary>
            showOnePicNum = 4
            showTwoPicNum = 8
            showThreePIcNum = 16
        End Enum

#Region "グループごとのデータ"
        ''' <summary>
        ''' Every one-dimensional tempAlbum* array in this region has one element per album number
        ''' and holds the value the matching live variable had when that group was last saved.
        ''' </summary>
        Public tempAlbumFlagTYArray() As Boolean
        Public tempAlbumMaxPicNum() As Integer
        Public tempAlbumSelectedTabNum() As Integer
        Public tempAlbumLastPicNum() As Integer
        Public tempAlbumTotalpageNum() As Integer
        Public tempAlbumFlagPaperSize() As Integer
        Public tempAlbumLayoutType() As cPublicVar.LayoutPage
        Public tempAlbumPageNumL() As Integer
        Public tempAlbumChangeIndex() As Integer

        ''' <summary>
        ''' Each element is a whole copy of one live array for one group. The inner array stays
        ''' Nothing until that group is first saved, and AlbumMultiShowSetData and the blank checks
        ''' treat a Nothing picture array as a group without data.
        ''' </summary>
        Public tempAlbumPicArray()() As String
        Public tempAlbumTitleArray()() As String
        Public tempAlbumCommentArray()() As String
        Public tempAlbumHeaderArray()() As String
        Public tempAlbumFooterArray()() As String
        Public tempAlbumRTFTitleArray()() As String
        Public tempAlbumRTFCommentArray()() As String
        Public tempAlbumRTFHeaderArray()() As String
        Public tempAlbumRTFFooterArray()() As String

        ''' <summary>
        ''' tempAlbumPageInfo slots are pre-created with three entries by SetAlbumMultiArrays and
        ''' are later replaced wholesale by the copy of the live page information.
        ''' </summary>
        Public tempAlbumPageInfo()() As cPublicVar.PageInfo
        Public tempAlbumPicInfo()() As cPublicVar.AlbumPicInfo
        Public tempAlbumThumbBitmap()() As cPublicVar.AlbumThumbBitmap

        Public tempAlbumMamezuPicArray()() As String
        Public tempAlbumMamezuShowArray()() As Boolean
        Public tempAlbumMamezuSizeArray()() As cAlbumMamezuArray.EnumMamezuSize
        Public tempAlbumMaxMamezuNum() As Integer

        Public tempAlbumPicSizeRates()() As cPicSizeRate.EnumPicSizeRate
        Public tempAlbumPicAlignH()() As mObjectCommon.nAlignH
        Public tempAlbumPicAlignV()() As mObjectCommon.nAlignV

        Public tempAlbumSelectedPicSheetNum() As Integer
        Public tempAlbumFlagSelectedPaper() As Integer
        ''' <summary>
        ''' Margin and number-information tables keep the position index first and the album number
        ''' last, because ReDim Preserve can only change the last dimension when the group count
        ''' grows.
        ''' </summary>
        Public tempAlbumLmargins(,) As Single
        Public tempAlbumRmargins(,) As Single
        Public tempAlbumUmargins(,) As Single
        Public tempAlbumDmargins(,) As Single
        Public tempAlbumNumberInfomations(,) As cPublicVar.NumberInformation
        Public tempAlbumPageNumFormat() As String
        Public tempAlbumPageStartNum() As Integer
        Public tempAlbumOptWH() As Boolean
        Public tempAlbumFlagKeisenShow() As Boolean
        Public tempAlbumFlagYohakuShow() As Boolean

        ''' <summary>
        ''' Title and comment numbering settings per group; tempAlbumShowSelectOrders keeps the
        ''' order position first and the album number last, for the same ReDim Preserve reason as
        ''' the margins.
        ''' </summary>
        Public tempAlbumTitleShowOneSelect() As mPicNum.EnumShowSelect
        Public tempAlbumCommentShowMultiSelect() As Integer
        Public tempAlbumShowSelectOrders(,) As mPicNum.EnumShowSelectOrder
        Public tempAlbumStartNumKind() As mPicNum.EnumStartNumKind
        Public tempAlbumFileExtention() As Integer
        Public tempAlbumPicNumFormat() As Integer
        Public tempAlbumstrPicNumFormatLeft() As String
        Public tempAlbumstrPicNumFormatRight() As String
        Public tempAlbumPicStartNum() As Integer
        Public tempAlbumPictureDateFormat() As Integer
        Public tempAlbumFlagDatePrefix() As Boolean
        Public tempAlbumstrDatePrefix() As String

        Public tempAlbumFlagTBSelect() As Boolean
        Public tempAlbumFlagPosition() As Integer
        Public tempAlbumTBSpace() As Single
        Public tempAlbumLRSpace() As Single
        Public tempAlbumNumFontName() As Integer
        Public tempAlbumNumFontSize() As Integer

        Public tempAlbumFlagStepByStepInput() As Boolean
        Public tempAlbumOptPicInfoIndex() As Integer
        Public tempAlbumOptInsertTargetIndex() As Integer
        Public tempAlbumSATUEIBIFormatIndex() As Integer
        Public tempAlbumCheckPrefixIndex() As Integer
        Public tempAlbumstrPrefix() As String
        Public tempAlbumSATUEIBIArrangeIndex() As Integer
        Public tempAlbumstrFormat() As String
        Public tempAlbumAlphaBlend() As Single
        Public tempAlbumSATUEIBIFontNameIndex() As Integer
        Public tempAlbumSATUEIBIFlagFontBold() As Boolean
        Public tempAlbumSATUEIBIFontSizeIndex() As Integer
        Public tempAlbumSATUEIBIBackColorIndex() As Integer
        Public tempAlbumSATUEIBIFontColorIndex() As Integer
        Public tempAlbumFlagCommentAlign() As Boolean
        Public tempAlbumFlagTCAlternated() As Boolean

        Public tempAlbumIndexSize() As Integer
        Public tempAlbumIndexContents() As Integer
        Public tempAlbumIndexFontName() As String
        Public tempAlbumIndexFontBold() As Boolean
        Public tempAlbumIndexFontSize() As Single
        Public tempAlbumIndexFontColorIndex() As Integer

        ''' <summary>
        ''' Four-dimensional per-group copies of tmLayoutName and tmStyle. The first three bounds
        ''' come from emStyleBound0 to emStyleBound2, and the album number is the last index.
        ''' </summary>
        Public tempAlbumLayoutNames(,,,) As String
        Public tempAlbumStyles(,,,) As cPublicVar.StyleInfo

        Public tempFlagColStyle() As Integer
        Public tempAlbumThumbNailSize() As Integer
        Public tempCol1TitleWidth() As Integer
        Public tempCol1CommentWidth() As Integer
        Public tempCol3TitleWidth() As Integer
        Public tempCol3CommentWidth() As Integer
        Public tempCol5TitleWidth() As Integer
        Public tempCol5CommentWidth() As Integer
        Public tempColPageLayoutNameWidth() As Integer
        Public tempFlagDisplayStyle() As Integer

        Public tempPrinterDeviceName() As String
        Public tempUserPaperPrinterDeviceName() As String
        Public tempUserPaperName() As String
        Public tempDefaultUserPaperName() As String
        Public tempUserTate() As Single
        Public tempUserYoko() As Single

        ''' <summary>
        ''' Per-group folder for temporary files. An empty or Nothing value makes
        ''' GetAlbumTempDataFolderPath fall back to GetDefaultTempDataFolderName.
        ''' </summary>
        Public tempAlbumTempDataFolderPath() As String

        '図形の個数（グループ, ページ左右, 写真番号）
        Public tempAlbumYokoTextBoxArray()()() As Integer
        Public tempAlbumTateTextBoxArray()()() As Integer
        Public tempAlbumArrowArray()()() As Integer
        Public tempAlbumEllipseArray()()() As Integer
        Public tempAlbumRectArray()()() As Integer
        Public tempAlbumLineArray()()() As Integer
        Public tempAlbumBracketsArray()()() As Integer
        Public tempAlbumCurlyBraceArray()()() As Integer
        Public tempAlbumLeftBracketArray()()() As Integer
        Public tempAlbumClipPicArray()()() As Integer
        Public tempAlbumLineBalloonArray()()() As Integer
        Public tempAlbumPolygonArray()()() As Integer
        Public tempAlbumPoleArray()()() As Integer
        Public tempAlbumGroupArray()()() As Integer
        Public tempAlbumMeasureArray()()() As Integer
        Public tempAlbumLeadArray()()() As Integer
        Public tempAlbumAddLineArray()()() As Integer

        '図形（グループ, ページ左右）
        Public tempAlbumcolYokoTextBox()() As Hashtable
        Public tempAlbumcolTateTextBox()() As Hashtable
        Public tempAlbumcolArrow()() As Hashtable
        Public tempAlbumcolEllipse()() As Hashtable
        Public tempAlbumcolRect()() As Hashtable
        Public tempAlbumcolLine()() As Hashtable
        Public tempAlbumcolBrackets()() As Hashtable
        Public tempAlbumcolCurlyBrace()() As Hashtable
        Public tempAlbumcolLeftBracket()() As Hashtable
        Public tempAlbumcolClipPic()() As Hashtable
        Public tempAlbumcolLineBalloon()() As Hashtable
        Public tempAlbumcolPolygon()() As Hashtable
        Public tempAlbumcolPole()() As Hashtable
        Public tempAlbumcolGroup()() As Hashtable
        Public tempAlbumcolMeasure()() As Hashtable
        Public tempAlbumcolLead()() As Hashtable
        Public tempAlbumcolAddLine()() As Hashtable
#End Region

        ''' <summary>
        ''' Upper bounds of the first three dimensions of tempAlbumStyles and tempAlbumLayoutNames.
        ''' They are replaced by the bounds of tmStyle only on the first allocation, and they also
        ''' cap the style copy loops, so the saved tables keep one shape.
        ''' </summary>
        Private emStyleBound0 As Integer = 3
        Private emStyleBound1 As Integer = 5
        Private emStyleBound2 As Integer = 9

#Region "タブ番号とアルバム番号"

        ''' <summary>
        ''' タブ番号からアルバム番号（tempAlbum* の格納位置）を返す。
        ''' </summary>
        Public Function GetAlbumIndex(ByVal TabIndex As Integer) As Integer
            ' Falls back to the identity mapping when mP has not been allocated or the tab number
            ' lies outside it. A negative or too-large tab number therefore comes back unchanged,
            ' and callers must range-check the result themselves.
            If mP Is Nothing OrElse TabIndex < 0 OrElse TabIndex > UBound(mP) Then
                Return TabIndex
            End If
            Return mP(TabIndex)
        End Function

        ''' <summary>
        ''' アルバム番号から、それを表示しているタブ番号を返す（GetAlbumIndex の逆）。
        ''' </summary>
        Public Function GetArcAlbumIndex(ByVal AlbumIndex As Integer) As Integer
            ' A linear search that returns the first tab whose entry equals AlbumIndex; with no
            ' match, or no mP, the album number itself is returned. Example: mP = {2, 0, 1} and
            ' AlbumIndex 2 give tab 0.
            If mP Is Nothing Then Return AlbumIndex
            For i As Integer = 0 To UBound(mP)
                If mP(i) = AlbumIndex Then Return i
            Next
            Return AlbumIndex
        End Function

        ''' <summary>
        ''' タブの表示順を既定（タブ番号＝アルバム番号）に戻す。
        ''' </summary>
        Public Sub ResetmP()
            ' Only grows mP and never shrinks it, so entries past m_AlbumTabNum - 1 survive and
            ' are also reset to identity by the loop below.
            If mP Is Nothing OrElse UBound(mP) < m_AlbumTabNum - 1 Then
                ReDim Preserve mP(m_AlbumTabNum - 1)
            End If
            For i As Integer = 0 To UBound(mP)
                mP(i) = i
            Next
        End Sub

#End Region

#Region "グループ名"

        Public Function GetDefaultGroupFolderName(ByVal AlbumIndex As Integer) As String
            ' Builds the default name from the one-based slot number, so album number 3 gives
            ' グループ4. GetDefaultTempDataFolderName reuses it as the folder name.
            Return "グループ" & (AlbumIndex + 1).ToString()
        End Function

        Public Function GetAlbumGroupName(ByVal TabIndex As Integer) As String
            Dim n As Integer = GetAlbumIndex(TabIndex)
            ' Out-of-range slots get the default name, while an allocated slot holding Nothing
            ' gives an empty string rather than the default name.
            If m_AlbumGroupName Is Nothing OrElse n < 0 OrElse n > UBound(m_AlbumGroupName) Then
                Return GetDefaultGroupFolderName(n)
            End If
            If m_AlbumGroupName(n) Is Nothing Then Return String.Empty
            Return m_AlbumGroupName(n)
        End Function

        Public Sub SetAlbumGroupName(ByVal TabIndex As Integer, ByVal GroupName As String)
            Dim n As Integer = GetAlbumIndex(TabIndex)
            ' A negative album number is ignored. GetAlbumIndex returns negative tab numbers
            ' unchanged, so a negative tab number ends here.
            If n < 0 Then Exit Sub
            If m_AlbumGroupName Is Nothing OrElse n > UBound(m_AlbumGroupName) Then
                ' Grows the array to cover both the slot and the full group count; ReDim Preserve
                ' keeps the existing names.
                ReDim Preserve m_AlbumGroupName(Math.Max(n, m_AlbumTabNum - 1))
            End If
            m_AlbumGroupName(n) = GroupName
        End Sub

        ''' <summary>
        ''' タブの表示文字列（グループ名と写真枚数）を設定する。
        ''' FlagPicNum が True のとき写真があれば「 (枚数)」を付ける。
        ''' </summary>
        Public Sub SetTabPageText(ByVal TabControl1 As TabControl, ByVal TabIndex As Integer, ByVal FlagMode As Object, Optional ByVal FlagPicNum As Boolean = True, Optional ByVal FlagRefresh As Boolean = False)
            If TabControl1 Is Nothing Then Exit Sub
            ' Tab numbers outside the control's pages are ignored, so this can be called for every
            ' group even while the control has fewer pages.
            If TabIndex < 0 OrElse TabIndex > TabControl1.TabPages.Count - 1 Then Exit Sub
            Dim strText As String = GetAlbumGroupName(TabIndex)
            If FlagPicNum Then
                ' The count leaves out mamezu images (FlagMamezu is False) and, for the displayed
                ' tab, comes from the live arrays. Example: a group named グループ2 holding 5 pictures
                ' shows "グループ2 (5)"; with 0 pictures only the name is shown.
                Dim PicNum As Integer = GetPicFileNum(TabIndex, False)
                If PicNum > 0 Then
                    strText = strText & Space(1) & "(" & PicNum.ToString & ")"
                End If
            End If
            ' The text is assigned only when it differs, so repeated calls for unchanged tabs
            ' leave the page untouched.
            If TabControl1.TabPages(TabIndex).Text <> strText Then
                TabControl1.TabPages(TabIndex).Text = strText
            End If
            If FlagRefresh Then TabControl1.Refresh()
        End Sub

        ''' <summary>
        ''' タブを m_AlbumTabNum 個にそろえ、表示文字列を設定して表示中のタブを選ぶ。
        ''' </summary>
        Public Sub InitialTabSetting(ByVal TabControl1 As TabControl, ByVal FlagMode As Object)
            If TabControl1 Is Nothing Then Exit Sub
            ' Adds gray pages at the end until the count matches; the next loop removes pages from
            ' the end when there are too many, so the earlier pages keep their positions.
            Do While TabControl1.TabPages.Count < m_AlbumTabNum
                Dim tp As New TabPage
                tp.BackColor = System.Drawing.Color.Gray
                TabControl1.TabPages.Add(tp)
            Loop
            Do While TabControl1.TabPages.Count > m_AlbumTabNum
                TabControl1.TabPages.RemoveAt(TabControl1.TabPages.Count - 1)
            Loop
            ' Every tab text is rebuilt with its picture count; a tab whose slot lies beyond the
            ' saved arrays counts 0 pictures and shows only its name.
            For i As Integer = 0 To m_AlbumTabNum - 1
                SetTabPageText(TabControl1, i, FlagMode, True, False)
            Next
            ' The selection is changed only when m_AlbumTabIndex names a valid page, and setting
            ' an index equal to the current one is skipped.
            If m_AlbumTabIndex >= 0 AndAlso m_AlbumTabIndex < TabControl1.TabPages.Count Then
                If TabControl1.SelectedIndex <> m_AlbumTabIndex Then
                    TabControl1.SelectedIndex = m_AlbumTabIndex
                End If
            End If
        End Sub

#End Region

#Region "写真番号の表示"

        Public Function CommentIncludePicNum(ByVal CommentShowMultiSelect As Integer) As Boolean
            ' mm_OnlyPicNum counts as including the number even without the mm_PicNum bit;
            ' otherwise only the mm_PicNum bit is tested with And, so other flags combined with it
            ' do not matter.
            If CommentShowMultiSelect = mPicNum.EnumShowSelect.mm_OnlyPicNum Then Return True
            Return (CommentShowMultiSelect And mPicNum.EnumShowSelect.mm_PicNum) = mPicNum.EnumShowSelect.mm_PicNum
        End Function

        Public Function TitleIncludePicNum(ByVal TitleShowOneSelect As Integer) As Boolean
            ' Titles take a single choice, so only an exact match with mm_OnlyPicNum counts and no
            ' bit test is made.
            Return TitleShowOneSelect = mPicNum.EnumShowSelect.mm_OnlyPicNum
        End Function

#End Region

#Region "配列の確保"

        ''' <summary>
        ''' すべてのグループ配列を m_AlbumTabNum 個にそろえ、StartIndex から EndIndex までの
        ''' アルバム番号の入れ物（ページ左右の図形表など）を用意する。既存の内容は残る。
        ''' </summary>
        Public Sub SetAlbumMultiArrays(ByVal StartIndex As Integer, ByVal EndIndex As Integer)
            ' Every array is set to exactly m_AlbumTabNum elements. ReDim Preserve keeps elements
            ' up to the new bound and drops any beyond it, so lowering the group count discards
            ' the saved data of the highest album numbers. A count of zero or less still leaves
            ' one slot.
            Dim n As Integer = m_AlbumTabNum - 1
            If n < 0 Then n = 0

            ReDim Preserve tempAlbumFlagTYArray(n)
            ReDim Preserve tempAlbumMaxPicNum(n)
            ReDim Preserve tempAlbumSelectedTabNum(n)
            ReDim Preserve tempAlbumLastPicNum(n)
            ReDim Preserve tempAlbumTotalpageNum(n)
            ReDim Preserve tempAlbumFlagPaperSize(n)
            ReDim Preserve tempAlbumLayoutType(n)
            ReDim Preserve tempAlbumPageNumL(n)
            ReDim Preserve tempAlbumChangeIndex(n)
            ReDim Preserve tempAlbumPicArray(n)
            ReDim Preserve tempAlbumTitleArray(n)
            ReDim Preserve tempAlbumCommentArray(n)
            ReDim Preserve tempAlbumHeaderArray(n)
            ReDim Preserve tempAlbumFooterArray(n)
            ReDim Preserve tempAlbumRTFTitleArray(n)
            ReDim Preserve tempAlbumRTFCommentArray(n)
            ReDim Preserve tempAlbumRTFHeaderArray(n)
            ReDim Preserve tempAlbumRTFFooterArray(n)
            ReDim Preserve tempAlbumPageInfo(n)
            ReDim Preserve tempAlbumPicInfo(n)
            ReDim Preserve tempAlbumThumbBitmap(n)
            ReDim Preserve tempAlbumMamezuPicArray(n)
            ReDim Preserve tempAlbumMamezuShowArray(n)
            ReDim Preserve tempAlbumMamezuSizeArray(n)
            ReDim Preserve tempAlbumMaxMamezuNum(n)
            ReDim Preserve tempAlbumPicSizeRates(n)
            ReDim Preserve tempAlbumPicAlignH(n)
            ReDim Preserve tempAlbumPicAlignV(n)
            ReDim Preserve tempAlbumSelectedPicSheetNum(n)
            ReDim Preserve tempAlbumFlagSelectedPaper(n)
            ' The first dimension stays at 9 on every call because ReDim Preserve may only change
            ' the last dimension; a different first bound would throw at run time.
            ReDim Preserve tempAlbumLmargins(9, n)
            ReDim Preserve tempAlbumRmargins(9, n)
            ReDim Preserve tempAlbumUmargins(9, n)
            ReDim Preserve tempAlbumDmargins(9, n)
            ReDim Preserve tempAlbumNumberInfomations(9, n)
            ReDim Preserve tempAlbumPageNumFormat(n)
            ReDim Preserve tempAlbumPageStartNum(n)
            ReDim Preserve tempAlbumOptWH(n)
            ReDim Preserve tempAlbumFlagKeisenShow(n)
            ReDim Preserve tempAlbumFlagYohakuShow(n)
            ReDim Preserve tempAlbumTitleShowOneSelect(n)
            ReDim Preserve tempAlbumCommentShowMultiSelect(n)
            ' The first bound follows the current length of m_ShowSelectOrder, so that length must
            ' not change between calls once this array exists, or ReDim Preserve fails.
            ReDim Preserve tempAlbumShowSelectOrders(UBound(mPicNum.m_ShowSelectOrder), n)
            ReDim Preserve tempAlbumStartNumKind(n)
            ReDim Preserve tempAlbumFileExtention(n)
            ReDim Preserve tempAlbumPicNumFormat(n)
            ReDim Preserve tempAlbumstrPicNumFormatLeft(n)
            ReDim Preserve tempAlbumstrPicNumFormatRight(n)
            ReDim Preserve tempAlbumPicStartNum(n)
            ReDim Preserve tempAlbumPictureDateFormat(n)
            ReDim Preserve tempAlbumFlagDatePrefix(n)
            ReDim Preserve tempAlbumstrDatePrefix(n)
            ReDim Preserve tempAlbumFlagTBSelect(n)
            ReDim Preserve tempAlbumFlagPosition(n)
            ReDim Preserve tempAlbumTBSpace(n)
            ReDim Preserve tempAlbumLRSpace(n)
            ReDim Preserve tempAlbumNumFontName(n)
            ReDim Preserve tempAlbumNumFontSize(n)
            ReDim Preserve tempAlbumFlagStepByStepInput(n)
            ReDim Preserve tempAlbumOptPicInfoIndex(n)
            ReDim Preserve tempAlbumOptInsertTargetIndex(n)
            ReDim Preserve tempAlbumSATUEIBIFormatIndex(n)
            ReDim Preserve tempAlbumCheckPrefixIndex(n)
            ReDim Preserve tempAlbumstrPrefix(n)
            ReDim Preserve tempAlbumSATUEIBIArrangeIndex(n)
            ReDim Preserve tempAlbumstrFormat(n)
            ReDim Preserve tempAlbumAlphaBlend(n)
            ReDim Preserve tempAlbumSATUEIBIFontNameIndex(n)
            ReDim Preserve tempAlbumSATUEIBIFlagFontBold(n)
            ReDim Preserve tempAlbumSATUEIBIFontSizeIndex(n)
            ReDim Preserve tempAlbumSATUEIBIBackColorIndex(n)
            ReDim Preserve tempAlbumSATUEIBIFontColorIndex(n)
            ReDim Preserve tempAlbumFlagCommentAlign(n)
            ReDim Preserve tempAlbumFlagTCAlternated(n)
            ReDim Preserve tempAlbumIndexSize(n)
            ReDim Preserve tempAlbumIndexContents(n)
            ReDim Preserve tempAlbumIndexFontName(n)
            ReDim Preserve tempAlbumIndexFontBold(n)
            ReDim Preserve tempAlbumIndexFontSize(n)
            ReDim Preserve tempAlbumIndexFontColorIndex(n)
            ' The bounds of tmStyle are read only while tempAlbumStyles is still Nothing. If
            ' tmStyle is not allocated at that moment, the default bounds above are kept for the
            ' life of the arrays.
            If tempAlbumStyles Is Nothing AndAlso cPublicVar.tmStyle IsNot Nothing Then
                emStyleBound0 = UBound(cPublicVar.tmStyle, 1)
                emStyleBound1 = UBound(cPublicVar.tmStyle, 2)
                emStyleBound2 = UBound(cPublicVar.tmStyle, 3)
            End If
            ' With the group index last, later growth of the group count can use ReDim Preserve on
            ' these four-dimensional arrays.
            ReDim Preserve tempAlbumLayoutNames(emStyleBound0, emStyleBound1, emStyleBound2, n)
            ReDim Preserve tempAlbumStyles(emStyleBound0, emStyleBound1, emStyleBound2, n)
            ReDim Preserve tempFlagColStyle(n)
            ReDim Preserve tempAlbumThumbNailSize(n)
            ReDim Preserve tempCol1TitleWidth(n)
            ReDim Preserve tempCol1CommentWidth(n)
            ReDim Preserve tempCol3TitleWidth(n)
            ReDim Preserve tempCol3CommentWidth(n)
            ReDim Preserve tempCol5TitleWidth(n)
            ReDim Preserve tempCol5CommentWidth(n)
            ReDim Preserve tempColPageLayoutNameWidth(n)
            ReDim Preserve tempFlagDisplayStyle(n)
            ReDim Preserve tempPrinterDeviceName(n)
            ReDim Preserve tempUserPaperPrinterDeviceName(n)
            ReDim Preserve tempUserPaperName(n)
            ReDim Preserve tempDefaultUserPaperName(n)
            ReDim Preserve tempUserTate(n)
            ReDim Preserve tempUserYoko(n)
            ReDim Preserve tempAlbumTempDataFolderPath(n)
            ReDim Preserve m_AlbumGroupName(n)
            ' mP is only grown here. New tab slots map to the album number equal to their
            ' position, and existing mappings stay as they were.
            If mP Is Nothing OrElse UBound(mP) < n Then
                Dim OldUbound As Integer = -1
                If mP IsNot Nothing Then OldUbound = UBound(mP)
                ReDim Preserve mP(n)
                For i As Integer = OldUbound + 1 To n
                    mP(i) = i
                Next
            End If

            ' The shape arrays are resized before ObjectCountArrays and ObjectCollections are
            ' called below. ReDim Preserve creates new array objects, and those helpers must
            ' return the new ones for the loop to fill the module fields.
            ReDim Preserve tempAlbumYokoTextBoxArray(n)
            ReDim Preserve tempAlbumTateTextBoxArray(n)
            ReDim Preserve tempAlbumArrowArray(n)
            ReDim Preserve tempAlbumEllipseArray(n)
            ReDim Preserve tempAlbumRectArray(n)
            ReDim Preserve tempAlbumLineArray(n)
            ReDim Preserve tempAlbumBracketsArray(n)
            ReDim Preserve tempAlbumCurlyBraceArray(n)
            ReDim Preserve tempAlbumLeftBracketArray(n)
            ReDim Preserve tempAlbumClipPicArray(n)
            ReDim Preserve tempAlbumLineBalloonArray(n)
            ReDim Preserve tempAlbumPolygonArray(n)
            ReDim Preserve tempAlbumPoleArray(n)
            ReDim Preserve tempAlbumGroupArray(n)
            ReDim Preserve tempAlbumMeasureArray(n)
            ReDim Preserve tempAlbumLeadArray(n)
            ReDim Preserve tempAlbumAddLineArray(n)
            ReDim Preserve tempAlbumcolYokoTextBox(n)
            ReDim Preserve tempAlbumcolTateTextBox(n)
            ReDim Preserve tempAlbumcolArrow(n)
            ReDim Preserve tempAlbumcolEllipse(n)
            ReDim Preserve tempAlbumcolRect(n)
            ReDim Preserve tempAlbumcolLine(n)
            ReDim Preserve tempAlbumcolBrackets(n)
            ReDim Preserve tempAlbumcolCurlyBrace(n)
            ReDim Preserve tempAlbumcolLeftBracket(n)
            ReDim Preserve tempAlbumcolClipPic(n)
            ReDim Preserve tempAlbumcolLineBalloon(n)
            ReDim Preserve tempAlbumcolPolygon(n)
            ReDim Preserve tempAlbumcolPole(n)
            ReDim Preserve tempAlbumcolGroup(n)
            ReDim Preserve tempAlbumcolMeasure(n)
            ReDim Preserve tempAlbumcolLead(n)
            ReDim Preserve tempAlbumcolAddLine(n)

            ' The range is clamped to the allocated slots; when StartIndex ends up above EndIndex
            ' the loop does nothing.
            If StartIndex < 0 Then StartIndex = 0
            If EndIndex > n Then EndIndex = n
            For i As Integer = StartIndex To EndIndex
                ' Only missing containers are created: each count array gets two empty sides (0
                ' and 1), and each collection array gets two Hashtables. Existing content is left
                ' as it is.
                For Each a As Integer()()() In ObjectCountArrays()
                    If a(i) Is Nothing Then a(i) = New Integer(1)() {}
                Next
                For Each c As Hashtable()() In ObjectCollections()
                    If c(i) Is Nothing Then c(i) = New Hashtable(1) {}
                    For j As Integer = 0 To 1
                        If c(i)(j) Is Nothing Then c(i)(j) = New Hashtable
                    Next
                Next
                ' A group that has never been saved gets a three-entry page information array, so
                ' page lookups on it do not meet Nothing.
                If tempAlbumPageInfo(i) Is Nothing Then tempAlbumPageInfo(i) = New cPublicVar.PageInfo(2) {}
                ' Names and folders are defaulted only when missing. A Nothing name is replaced
                ' but an empty name is kept, while a folder path is replaced when it is Nothing or
                ' empty.
                If m_AlbumGroupName(i) Is Nothing Then m_AlbumGroupName(i) = GetDefaultGroupFolderName(i)
                If tempAlbumTempDataFolderPath(i) Is Nothing OrElse tempAlbumTempDataFolderPath(i) = String.Empty Then
                    tempAlbumTempDataFolderPath(i) = GetDefaultTempDataFolderName(i)
                End If
            Next
        End Sub

        Private Function ObjectCountArrays() As Integer()()()()
            ' Returns the seventeen shape count fields in a fixed order. The array holds
            ' references to the current field arrays, so writing through it changes the fields,
            ' but only until the next ReDim of those fields replaces them.
            Return New Integer()()()() {tempAlbumYokoTextBoxArray, tempAlbumTateTextBoxArray, tempAlbumArrowArray, tempAlbumEllipseArray, _
                tempAlbumRectArray, tempAlbumLineArray, tempAlbumBracketsArray, tempAlbumCurlyBraceArray, tempAlbumLeftBracketArray, _
                tempAlbumClipPicArray, tempAlbumLineBalloonArray, tempAlbumPolygonArray, tempAlbumPoleArray, tempAlbumGroupArray, _
                tempAlbumMeasureArray, tempAlbumLeadArray, tempAlbumAddLineArray}
        End Function

        Private Function ObjectCollections() As Hashtable()()()
            ' The same seventeen shape kinds as ObjectCountArrays, in the same order, for the
            ' per-side Hashtables of placed shapes.
            Return New Hashtable()()() {tempAlbumcolYokoTextBox, tempAlbumcolTateTextBox, tempAlbumcolArrow, tempAlbumcolEllipse, _
                tempAlbumcolRect, tempAlbumcolLine, tempAlbumcolBrackets, tempAlbumcolCurlyBrace, tempAlbumcolLeftBracket, _
                tempAlbumcolClipPic, tempAlbumcolLineBalloon, tempAlbumcolPolygon, tempAlbumcolPole, tempAlbumcolGroup, _
                tempAlbumcolMeasure, tempAlbumcolLead, tempAlbumcolAddLine}
        End Function

        ''' <summary>
        ''' 起動時：表示中のアルバムの状態（空のアルバム）をすべてのグループの初期値にする。
        ''' </summary>
        Public Sub SetInitializeEachGroupData()
            ' Every group starts as a copy of the current live state; the loop saves that state
            ' into each tab's slot in turn.
            Dim strFolder As String = cPublicVar.m_AlbumTempDataFolderPath
            For i As Integer = 0 To m_AlbumTabNum - 1
                AlbumMultiShowRestoreData(i, True)
                ' VB string comparison treats Nothing as equal to String.Empty, so both unset and
                ' empty names receive the default name here.
                If m_AlbumGroupName(GetAlbumIndex(i)) = String.Empty Then
                    SetAlbumGroupName(i, GetDefaultGroupFolderName(GetAlbumIndex(i)))
                End If
            Next
            ' The folder path read before the loop is written back afterward, so the displayed
            ' group's temporary folder is the same when the loop ends.
            cPublicVar.m_AlbumTempDataFolderPath = strFolder
        End Sub

        ''' <summary>
        ''' 表示中のグループの入力情報（選択状態、入力中の位置）を初期化する。
        ''' </summary>
        Public Sub ResetInputInfo()
            ' The page is selected rather than a picture, page 1 becomes the selected page, and
            ' new pictures are inserted from position 0 on the current left page number.
            cPublicVar.m_FlagPicSelected = False
            cPublicVar.m_FlagPageSelected = True
            cPublicVar.m_SelectedPageNum = 1
            cPublicVar.m_SelectedPicNum = 0
            cPublicVar.m_PicAddIndex = 0
            cPublicVar.m_PicAddPageNum = cPublicVar.m_PageNumL
            cPublicVar.m_SelectedTotalNum = 0
            ' Clears the saved change index of the displayed group's slot, not the form's live
            ' value; tempAlbumChangeIndex must already be allocated.
            tempAlbumChangeIndex(GetAlbumIndex(m_AlbumTabIndex)) = 0
        End Sub

#End Region

#Region "保存と復元"

        ''' <summary>
        ''' 公開変数が持つ表示中のグループのデータを、タブ TabIndex のグループとして保存する。
        ''' FlagTabIndex が False のときは Index をアルバム番号そのものとして扱う。
        ''' </summary>
        Public Sub AlbumMultiShowRestoreData(ByVal Index As Integer, ByVal FlagTabIndex As Boolean)
            Dim n As Integer
            ' A negative index is ignored and nothing is saved.
            If Index < 0 Then Exit Sub
            If FlagTabIndex Then n = GetAlbumIndex(Index) Else n = Index
            ' Grows the arrays when nothing has been allocated yet or when the slot lies past the
            ' end.
            If tempAlbumPicArray Is Nothing OrElse n > UBound(tempAlbumPicArray) Then
                SetAlbumMultiArrays(n, n)
            End If
            ' A slot can be inside the arrays but outside the range of every earlier
            ' SetAlbumMultiArrays call, which leaves its shape containers Nothing; this creates
            ' them before RestoreObject writes into them.
            If tempAlbumcolRect(n) Is Nothing Then SetAlbumMultiArrays(n, n)

            tempAlbumFlagTYArray(n) = cPublicVar.m_FlagTYArray
            tempAlbumMaxPicNum(n) = cPublicVar.m_MaxPicNum
            tempAlbumSelectedTabNum(n) = cPublicVar.m_SelectedTabNum
            tempAlbumLastPicNum(n) = cPublicVar.LastPicNum
            tempAlbumTotalpageNum(n) = cPublicVar.m_TotalpageNum
            tempAlbumFlagPaperSize(n) = cPublicVar.m_FlagPaperSize
            tempAlbumLayoutType(n) = cPublicVar.LayoutType
            tempAlbumPageNumL(n) = cPublicVar.m_PageNumL
            ' If the form reference is Nothing or reading ChangeIndex throws, the exception is
            ' swallowed and the slot keeps whatever change index it held before.
            Try
                tempAlbumChangeIndex(n) = cAlbum1.m_AlbumForm.ChangeIndex
            Catch
            End Try

            ' CopyArray makes a shallow clone, so the saved slot gets its own array and later
            ' changes to the live arrays' elements do not change it. A Nothing live array is
            ' stored as Nothing.
            tempAlbumPicArray(n) = CopyArray(cPublicVar.PicArray)
            tempAlbumTitleArray(n) = CopyArray(cPublicVar.TitleArray)
            tempAlbumCommentArray(n) = CopyArray(cPublicVar.CommentArray)
            tempAlbumHeaderArray(n) = CopyArray(cPublicVar.HeaderArray)
            tempAlbumFooterArray(n) = CopyArray(cPublicVar.FooterArray)
            tempAlbumRTFTitleArray(n) = CopyArray(cPublicVar.RTFTitleArray)
            tempAlbumRTFCommentArray(n) = CopyArray(cPublicVar.RTFCommentArray)
            tempAlbumRTFHeaderArray(n) = CopyArray(cPublicVar.RTFHeaderArray)
            tempAlbumRTFFooterArray(n) = CopyArray(cPublicVar.RTFFooterArray)
            tempAlbumPageInfo(n) = CopyArray(cPublicVar.tmPageInfo)
            tempAlbumPicInfo(n) = CopyArray(cPublicVar.m_AlbumPicInfo)
            tempAlbumThumbBitmap(n) = CopyArray(cPublicVar.m_AlbumThumbBitmap)

            tempAlbumMamezuPicArray(n) = CopyArray(cAlbumMamezuArray.MamezuPicArray)
            tempAlbumMamezuShowArray(n) = CopyArray(cAlbumMamezuArray.MamezuShowArray)
            tempAlbumMamezuSizeArray(n) = CopyArray(cAlbumMamezuArray.MamezuSizeArray)
            tempAlbumMaxMamezuNum(n) = cAlbumMamezuArray.m_MaxMamezuNum

            tempAlbumPicSizeRates(n) = CopyArray(cPicSizeRate.m_PicSizeRates)
            tempAlbumPicAlignH(n) = CopyArray(cPicSizeRate.m_PicAlignH)
            tempAlbumPicAlignV(n) = CopyArray(cPicSizeRate.m_PicAlignV)

            tempAlbumSelectedPicSheetNum(n) = cPublicVar.m_SelectedPicSheetNum
            tempAlbumFlagSelectedPaper(n) = cPublicVar.m_FlagSelectedPaper
            ' Walks the ten saved margin positions and copies only the indexes that
            ' cDrawPicture.GetUbound reports as inside the live array, so a shorter live array
            ' leaves the remaining saved positions as they were.
            For j As Integer = 0 To UBound(tempAlbumLmargins, 1)
                If j <= cDrawPicture.GetUbound(cPublicVar.Lmargin, 0) Then tempAlbumLmargins(j, n) = cPublicVar.Lmargin(j)
                If j <= cDrawPicture.GetUbound(cPublicVar.Rmargin, 0) Then tempAlbumRmargins(j, n) = cPublicVar.Rmargin(j)
                If j <= cDrawPicture.GetUbound(cPublicVar.Umargin, 0) Then tempAlbumUmargins(j, n) = cPublicVar.Umargin(j)
                If j <= cDrawPicture.GetUbound(cPublicVar.Dmargin, 0) Then tempAlbumDmargins(j, n) = cPublicVar.Dmargin(j)
                If j <= cDrawPicture.GetUbound(cPublicVar.tmNumberInfomation, 0) Then tempAlbumNumberInfomations(j, n) = cPublicVar.tmNumberInfomation(j)
            Next
            tempAlbumPageNumFormat(n) = cPublicVar.m_PageNumFormat
            tempAlbumPageStartNum(n) = cPublicVar.m_PageStartNum
            tempAlbumOptWH(n) = cPublicVar.OptWH
            tempAlbumFlagKeisenShow(n) = cPublicVar.m_FlagKeisenShow
            tempAlbumFlagYohakuShow(n) = cPublicVar.m_FlagYohakuShow

            tempAlbumTitleShowOneSelect(n) = mPicNum.m_TitleShowOneSelect
            tempAlbumCommentShowMultiSelect(n) = mPicNum.m_CommentShowMultiSelect
            ' The order array is copied element by element. Its length must match the first bound
            ' given to tempAlbumShowSelectOrders in SetAlbumMultiArrays, or the index goes out of
            ' range.
            For j As Integer = 0 To UBound(mPicNum.m_ShowSelectOrder)
                tempAlbumShowSelectOrders(j, n) = mPicNum.m_ShowSelectOrder(j)
            Next
            tempAlbumStartNumKind(n) = mPicNum.m_StartNumKind
            tempAlbumFileExtention(n) = mPicNum.m_FileExtention
            tempAlbumPicNumFormat(n) = mPicNum.m_PicNumFormat
            tempAlbumstrPicNumFormatLeft(n) = mPicNum.m_strPicNumFormatLeft
            tempAlbumstrPicNumFormatRight(n) = mPicNum.m_strPicNumFormatRight
            tempAlbumPicStartNum(n) = mPicNum.m_PicStartNum
            tempAlbumPictureDateFormat(n) = mPicNum.m_PictureDateFormat
            tempAlbumFlagDatePrefix(n) = mPicNum.m_FlagDatePrefix
            tempAlbumstrDatePrefix(n) = mPicNum.m_strDatePrefix

            tempAlbumFlagTBSelect(n) = cPublicVar.m_FlagTBSelect
            tempAlbumFlagPosition(n) = cPublicVar.m_FlagPosition
            tempAlbumTBSpace(n) = cPublicVar.m_TBSpace
            tempAlbumLRSpace(n) = cPublicVar.m_LRSpace
            tempAlbumNumFontName(n) = cPublicVar.m_NumFontName
            tempAlbumNumFontSize(n) = cPublicVar.m_NumFontSize

            tempAlbumFlagStepByStepInput(n) = cPublicVar.m_FlagStepByStepInput
            tempAlbumOptPicInfoIndex(n) = cAlbumObjectDraw.m_OptPicInfoIndex
            tempAlbumOptInsertTargetIndex(n) = cAlbumObjectDraw.m_OptInsertTargetIndex
            tempAlbumSATUEIBIFormatIndex(n) = cAlbumObjectDraw.m_SATUEIBIFormatIndex
            tempAlbumCheckPrefixIndex(n) = cAlbumObjectDraw.m_CheckPrefixIndex
            tempAlbumstrPrefix(n) = cAlbumObjectDraw.m_strPrefix
            tempAlbumSATUEIBIArrangeIndex(n) = cAlbumObjectDraw.m_SATUEIBIArrangeIndex
            tempAlbumstrFormat(n) = cAlbumObjectDraw.m_strFormat
            tempAlbumAlphaBlend(n) = cAlbumObjectDraw.m_AlphaBlend
            tempAlbumSATUEIBIFontNameIndex(n) = cAlbumObjectDraw.m_SATUEIBIFontNameIndex
            tempAlbumSATUEIBIFlagFontBold(n) = cAlbumObjectDraw.m_SATUEIBIFlagFontBold
            tempAlbumSATUEIBIFontSizeIndex(n) = cAlbumObjectDraw.m_SATUEIBIFontSizeIndex
            tempAlbumSATUEIBIBackColorIndex(n) = cAlbumObjectDraw.m_SATUEIBIBackColorIndex
            tempAlbumSATUEIBIFontColorIndex(n) = cAlbumObjectDraw.m_SATUEIBIFontColorIndex
            tempAlbumFlagCommentAlign(n) = cPublicVar.m_FlagCommentAlign
            tempAlbumFlagTCAlternated(n) = cPublicVar.m_FlagTCAlternated

            tempAlbumIndexSize(n) = cPublicVar.m_IndexSize
            tempAlbumIndexContents(n) = cPublicVar.m_IndexContents
            tempAlbumIndexFontName(n) = cPublicVar.m_IndexFontName
            tempAlbumIndexFontBold(n) = cPublicVar.m_IndexFontBold
            tempAlbumIndexFontSize(n) = cPublicVar.m_IndexFontSize
            tempAlbumIndexFontColorIndex(n) = cPublicVar.m_IndexFontColorIndex

            ' Copies only the overlap of the saved shape and tmStyle's current shape, using the
            ' smaller bound in each dimension. Layout names are copied alongside only when
            ' tmLayoutName is allocated, and no style is saved when tmStyle is Nothing.
            If cPublicVar.tmStyle IsNot Nothing Then
                For i As Integer = 0 To Math.Min(emStyleBound0, UBound(cPublicVar.tmStyle, 1))
                    For j As Integer = 0 To Math.Min(emStyleBound1, UBound(cPublicVar.tmStyle, 2))
                        For k As Integer = 0 To Math.Min(emStyleBound2, UBound(cPublicVar.tmStyle, 3))
                            tempAlbumStyles(i, j, k, n) = cPublicVar.tmStyle(i, j, k)
                            If cPublicVar.tmLayoutName IsNot Nothing Then tempAlbumLayoutNames(i, j, k, n) = cPublicVar.tmLayoutName(i, j, k)
                        Next
                    Next
                Next
            End If

            tempFlagColStyle(n) = cPublicVar.m_FlagColStyle
            tempAlbumThumbNailSize(n) = cPublicVar.m_AlbumThumbNailSize
            tempCol1TitleWidth(n) = cPublicVar.m_Col1TitleWidth
            tempCol1CommentWidth(n) = cPublicVar.m_Col1CommentWidth
            tempCol3TitleWidth(n) = cPublicVar.m_Col3TitleWidth
            tempCol3CommentWidth(n) = cPublicVar.m_Col3CommentWidth
            tempCol5TitleWidth(n) = cPublicVar.m_Col5TitleWidth
            tempCol5CommentWidth(n) = cPublicVar.m_Col5CommentWidth
            tempColPageLayoutNameWidth(n) = cPublicVar.m_ColPageLayoutNameWidth
            tempFlagDisplayStyle(n) = cPublicVar.m_FlagDisplayStyle

            ' Printer and user paper settings are saved per group and loaded back by
            ' AlbumMultiShowSetData.
            tempPrinterDeviceName(n) = cPrinterSetting.PrinterDeviceName
            tempUserPaperPrinterDeviceName(n) = cPublicVar.UserPaperPrinterDeviceName
            tempUserPaperName(n) = cPublicVar.m_UserPaperName
            tempDefaultUserPaperName(n) = cPublicVar.m_DefaultUserPaperName
            tempUserTate(n) = cPublicVar.mUserTate
            tempUserYoko(n) = cPublicVar.mUserYoko

            '図形
            RestoreObject(n)
        End Sub

        ''' <summary>
        ''' タブ TabIndex のグループのデータを公開変数に読み込み、表示中のグループにする準備をする。
        ''' </summary>
        Public Sub AlbumMultiShowSetData(ByVal TabIndex As Integer)
            ' Loading is skipped when the slot lies outside the arrays or has never been saved
            ' (its picture array is Nothing); the live variables then keep the previous group's
            ' data.
            Dim n As Integer = GetAlbumIndex(TabIndex)
            If n < 0 Then Exit Sub
            If tempAlbumPicArray Is Nothing OrElse n > UBound(tempAlbumPicArray) Then Exit Sub
            If tempAlbumPicArray(n) Is Nothing Then Exit Sub

            cPublicVar.m_FlagTYArray = tempAlbumFlagTYArray(n)
            cPublicVar.m_MaxPicNum = tempAlbumMaxPicNum(n)
            cPublicVar.m_SelectedTabNum = tempAlbumSelectedTabNum(n)
            cPublicVar.LastPicNum = tempAlbumLastPicNum(n)
            cPublicVar.m_TotalpageNum = tempAlbumTotalpageNum(n)
            cPublicVar.m_FlagPaperSize = tempAlbumFlagPaperSize(n)
            cPublicVar.LayoutType = tempAlbumLayoutType(n)
            cPublicVar.m_PageNumL = tempAlbumPageNumL(n)
            ' A failure to reach the form is ignored, and the form's change index is left
            ' unchanged.
            Try
                cAlbum1.m_AlbumForm.ChangeIndex = tempAlbumChangeIndex(n)
            Catch
            End Try

            ' Each live array receives its own clone of the saved array, so edits to the displayed
            ' group do not reach the saved slot until the next AlbumMultiShowRestoreData.
            cPublicVar.PicArray = CopyArray(tempAlbumPicArray(n))
            cPublicVar.TitleArray = CopyArray(tempAlbumTitleArray(n))
            cPublicVar.CommentArray = CopyArray(tempAlbumCommentArray(n))
            cPublicVar.HeaderArray = CopyArray(tempAlbumHeaderArray(n))
            cPublicVar.FooterArray = CopyArray(tempAlbumFooterArray(n))
            cPublicVar.RTFTitleArray = CopyArray(tempAlbumRTFTitleArray(n))
            cPublicVar.RTFCommentArray = CopyArray(tempAlbumRTFCommentArray(n))
            cPublicVar.RTFHeaderArray = CopyArray(tempAlbumRTFHeaderArray(n))
            cPublicVar.RTFFooterArray = CopyArray(tempAlbumRTFFooterArray(n))
            cPublicVar.tmPageInfo = CopyArray(tempAlbumPageInfo(n))
            cPublicVar.m_AlbumPicInfo = CopyArray(tempAlbumPicInfo(n))
            cPublicVar.m_AlbumThumbBitmap = CopyArray(tempAlbumThumbBitmap(n))

            cAlbumMamezuArray.MamezuPicArray = CopyArray(tempAlbumMamezuPicArray(n))
            cAlbumMamezuArray.MamezuShowArray = CopyArray(tempAlbumMamezuShowArray(n))
            cAlbumMamezuArray.MamezuSizeArray = CopyArray(tempAlbumMamezuSizeArray(n))
            cAlbumMamezuArray.m_MaxMamezuNum = tempAlbumMaxMamezuNum(n)

            cPicSizeRate.m_PicSizeRates = CopyArray(tempAlbumPicSizeRates(n))
            cPicSizeRate.m_PicAlignH = CopyArray(tempAlbumPicAlignH(n))
            cPicSizeRate.m_PicAlignV = CopyArray(tempAlbumPicAlignV(n))

            cPublicVar.m_SelectedPicSheetNum = tempAlbumSelectedPicSheetNum(n)
            cPublicVar.m_FlagSelectedPaper = tempAlbumFlagSelectedPaper(n)
            ' Mirrors the save loop: only live margin positions that exist are overwritten, and
            ' the live arrays themselves are reused rather than replaced.
            For j As Integer = 0 To UBound(tempAlbumLmargins, 1)
                If j <= cDrawPicture.GetUbound(cPublicVar.Lmargin, 0) Then cPublicVar.Lmargin(j) = tempAlbumLmargins(j, n)
                If j <= cDrawPicture.GetUbound(cPublicVar.Rmargin, 0) Then cPublicVar.Rmargin(j) = tempAlbumRmargins(j, n)
                If j <= cDrawPicture.GetUbound(cPublicVar.Umargin, 0) Then cPublicVar.Umargin(j) = tempAlbumUmargins(j, n)
                If j <= cDrawPicture.GetUbound(cPublicVar.Dmargin, 0) Then cPublicVar.Dmargin(j) = tempAlbumDmargins(j, n)
                If j <= cDrawPicture.GetUbound(cPublicVar.tmNumberInfomation, 0) Then cPublicVar.tmNumberInfomation(j) = tempAlbumNumberInfomations(j, n)
            Next
            cPublicVar.m_PageNumFormat = tempAlbumPageNumFormat(n)
            cPublicVar.m_PageStartNum = tempAlbumPageStartNum(n)
            cPublicVar.OptWH = tempAlbumOptWH(n)
            cPublicVar.m_FlagKeisenShow = tempAlbumFlagKeisenShow(n)
            cPublicVar.m_FlagYohakuShow = tempAlbumFlagYohakuShow(n)

            mPicNum.m_TitleShowOneSelect = tempAlbumTitleShowOneSelect(n)
            mPicNum.m_CommentShowMultiSelect = tempAlbumCommentShowMultiSelect(n)
            ' Writes into the existing m_ShowSelectOrder array, so its length stays the same and
            ' must match the saved first bound.
            For j As Integer = 0 To UBound(mPicNum.m_ShowSelectOrder)
                mPicNum.m_ShowSelectOrder(j) = tempAlbumShowSelectOrders(j, n)
            Next
            mPicNum.m_StartNumKind = tempAlbumStartNumKind(n)
            mPicNum.m_FileExtention = tempAlbumFileExtention(n)
            mPicNum.m_PicNumFormat = tempAlbumPicNumFormat(n)
            mPicNum.m_strPicNumFormatLeft = tempAlbumstrPicNumFormatLeft(n)
            mPicNum.m_strPicNumFormatRight = tempAlbumstrPicNumFormatRight(n)
            mPicNum.m_PicStartNum = tempAlbumPicStartNum(n)
            mPicNum.m_PictureDateFormat = tempAlbumPictureDateFormat(n)
            mPicNum.m_FlagDatePrefix = tempAlbumFlagDatePrefix(n)
            mPicNum.m_strDatePrefix = tempAlbumstrDatePrefix(n)

            cPublicVar.m_FlagTBSelect = tempAlbumFlagTBSelect(n)
            cPublicVar.m_FlagPosition = tempAlbumFlagPosition(n)
            cPublicVar.m_TBSpace = tempAlbumTBSpace(n)
            cPublicVar.m_LRSpace = tempAlbumLRSpace(n)
            cPublicVar.m_NumFontName = tempAlbumNumFontName(n)
            cPublicVar.m_NumFontSize = tempAlbumNumFontSize(n)

            cPublicVar.m_FlagStepByStepInput = tempAlbumFlagStepByStepInput(n)
            cAlbumObjectDraw.m_OptPicInfoIndex = tempAlbumOptPicInfoIndex(n)
            cAlbumObjectDraw.m_OptInsertTargetIndex = tempAlbumOptInsertTargetIndex(n)
            cAlbumObjectDraw.m_SATUEIBIFormatIndex = tempAlbumSATUEIBIFormatIndex(n)
            cAlbumObjectDraw.m_CheckPrefixIndex = tempAlbumCheckPrefixIndex(n)
            cAlbumObjectDraw.m_strPrefix = tempAlbumstrPrefix(n)
            cAlbumObjectDraw.m_SATUEIBIArrangeIndex = tempAlbumSATUEIBIArrangeIndex(n)
            cAlbumObjectDraw.m_strFormat = tempAlbumstrFormat(n)
            cAlbumObjectDraw.m_AlphaBlend = tempAlbumAlphaBlend(n)
            cAlbumObjectDraw.m_SATUEIBIFontNameIndex = tempAlbumSATUEIBIFontNameIndex(n)
            cAlbumObjectDraw.m_SATUEIBIFlagFontBold = tempAlbumSATUEIBIFlagFontBold(n)
            cAlbumObjectDraw.m_SATUEIBIFontSizeIndex = tempAlbumSATUEIBIFontSizeIndex(n)
            cAlbumObjectDraw.m_SATUEIBIBackColorIndex = tempAlbumSATUEIBIBackColorIndex(n)
            cAlbumObjectDraw.m_SATUEIBIFontColorIndex = tempAlbumSATUEIBIFontColorIndex(n)
            cPublicVar.m_FlagCommentAlign = tempAlbumFlagCommentAlign(n)
            cPublicVar.m_FlagTCAlternated = tempAlbumFlagTCAlternated(n)

            cPublicVar.m_IndexSize = tempAlbumIndexSize(n)
            cPublicVar.m_IndexContents = tempAlbumIndexContents(n)
            cPublicVar.m_IndexFontName = tempAlbumIndexFontName(n)
            cPublicVar.m_IndexFontBold = tempAlbumIndexFontBold(n)
            cPublicVar.m_IndexFontSize = tempAlbumIndexFontSize(n)
            cPublicVar.m_IndexFontColorIndex = tempAlbumIndexFontColorIndex(n)

            ' Uses the same overlapping bounds as the save loop; when tmStyle is Nothing the saved
            ' styles are not loaded.
            If cPublicVar.tmStyle IsNot Nothing Then
                For i As Integer = 0 To Math.Min(emStyleBound0, UBound(cPublicVar.tmStyle, 1))
                    For j As Integer = 0 To Math.Min(emStyleBound1, UBound(cPublicVar.tmStyle, 2))
                        For k As Integer = 0 To Math.Min(emStyleBound2, UBound(cPublicVar.tmStyle, 3))
                            cPublicVar.tmStyle(i, j, k) = tempAlbumStyles(i, j, k, n)
                            If cPublicVar.tmLayoutName IsNot Nothing Then cPublicVar.tmLayoutName(i, j, k) = tempAlbumLayoutNames(i, j, k, n)
                        Next
                    Next
                Next
            End If

            cPublicVar.m_FlagColStyle = tempFlagColStyle(n)
            cPublicVar.m_AlbumThumbNailSize = tempAlbumThumbNailSize(n)
            cPublicVar.m_Col1TitleWidth = tempCol1TitleWidth(n)
            cPublicVar.m_Col1CommentWidth = tempCol1CommentWidth(n)
            cPublicVar.m_Col3TitleWidth = tempCol3TitleWidth(n)
            cPublicVar.m_Col3CommentWidth = tempCol3CommentWidth(n)
            cPublicVar.m_Col5TitleWidth = tempCol5TitleWidth(n)
            cPublicVar.m_Col5CommentWidth = tempCol5CommentWidth(n)
            cPublicVar.m_ColPageLayoutNameWidth = tempColPageLayoutNameWidth(n)
            cPublicVar.m_FlagDisplayStyle = tempFlagDisplayStyle(n)

            ' A saved empty or Nothing printer name leaves the current printer unchanged, while
            ' the user paper values below are always overwritten, even with Nothing.
            If tempPrinterDeviceName(n) IsNot Nothing AndAlso tempPrinterDeviceName(n) <> String.Empty Then
                cPrinterSetting.PrinterDeviceName = tempPrinterDeviceName(n)
            End If
            cPublicVar.UserPaperPrinterDeviceName = tempUserPaperPrinterDeviceName(n)
            cPublicVar.m_UserPaperName = tempUserPaperName(n)
            cPublicVar.m_DefaultUserPaperName = tempDefaultUserPaperName(n)
            cPublicVar.mUserTate = tempUserTate(n)
            cPublicVar.mUserYoko = tempUserYoko(n)

            ' The temporary folder is switched only when the slot has a non-empty path; otherwise
            ' the previous group's folder stays current.
            If tempAlbumTempDataFolderPath(n) IsNot Nothing AndAlso tempAlbumTempDataFolderPath(n) <> String.Empty Then
                cPublicVar.m_AlbumTempDataFolderPath = tempAlbumTempDataFolderPath(n)
            End If

            '図形
            SetObject(n)
        End Sub


        ''' <summary>表示中のグループの貼付物（集合と数の配列）を、アルバム番号 AlbumIndex のグループとして保存する。</summary>
        Public Sub RestoreObject(ByVal AlbumIndex As Integer)
            Dim n As Integer = AlbumIndex
            ' Slots outside the shape arrays are ignored. UBound throws when
            ' tempAlbumYokoTextBoxArray is Nothing, so SetAlbumMultiArrays must have run first.
            If n < 0 OrElse n > UBound(tempAlbumYokoTextBoxArray) Then Exit Sub
            For Each a As Integer()()() In ObjectCountArrays()
                ' Missing side containers are created so the writes below cannot meet Nothing.
                If a(n) Is Nothing Then a(n) = New Integer(1)() {}
            Next
            For Each c As Hashtable()() In ObjectCollections()
                If c(n) Is Nothing Then c(n) = New Hashtable(1) {}
            Next
            ' Each live two-dimensional count array, indexed by side and picture number, is split
            ' into one row per side, and each live side Hashtable is copied into a new one.
            ' Example: a live count array bounded (1, 12) gives two rows of 13 counts.
            For side As Integer = 0 To 1
                tempAlbumYokoTextBoxArray(n)(side) = GetCountRow(cAlbumObjectArray.YokoTextBoxArray, side)
                tempAlbumTateTextBoxArray(n)(side) = GetCountRow(cAlbumObjectArray.TateTextBoxArray, side)
                tempAlbumArrowArray(n)(side) = GetCountRow(cAlbumObjectArray.ArrowArray, side)
                tempAlbumEllipseArray(n)(side) = GetCountRow(cAlbumObjectArray.EllipseArray, side)
                tempAlbumRectArray(n)(side) = GetCountRow(cAlbumObjectArray.RectArray, side)
                tempAlbumLineArray(n)(side) = GetCountRow(cAlbumObjectArray.LineArray, side)
                tempAlbumBracketsArray(n)(side) = GetCountRow(cAlbumObjectArray.BracketsArray, side)
                tempAlbumCurlyBraceArray(n)(side) = GetCountRow(cAlbumObjectArray.CurlyBraceArray, side)
                tempAlbumLeftBracketArray(n)(side) = GetCountRow(cAlbumObjectArray.LeftBracketArray, side)
                tempAlbumClipPicArray(n)(side) = GetCountRow(cAlbumObjectArray.ClipPicArray, side)
                tempAlbumLineBalloonArray(n)(side) = GetCountRow(cAlbumObjectArray.LineBalloonArray, side)
                tempAlbumPolygonArray(n)(side) = GetCountRow(cAlbumObjectArray.PolygonArray, side)
                tempAlbumPoleArray(n)(side) = GetCountRow(cAlbumObjectArray.PoleArray, side)
                tempAlbumGroupArray(n)(side) = GetCountRow(cAlbumObjectArray.GroupArray, side)
                tempAlbumMeasureArray(n)(side) = GetCountRow(cAlbumObjectArray.MeasureArray, side)
                tempAlbumLeadArray(n)(side) = GetCountRow(cAlbumObjectArray.LeadArray, side)
                tempAlbumAddLineArray(n)(side) = GetCountRow(cAlbumObjectArray.AddLineArray, side)

                tempAlbumcolYokoTextBox(n)(side) = CopyTable(cAlbumObjectDraw.m_colYokoTextBox, side)
                tempAlbumcolTateTextBox(n)(side) = CopyTable(cAlbumObjectDraw.m_colTateTextBox, side)
                tempAlbumcolArrow(n)(side) = CopyTable(cAlbumObjectDraw.m_colArrow, side)
                tempAlbumcolEllipse(n)(side) = CopyTable(cAlbumObjectDraw.m_colEllipse, side)
                tempAlbumcolRect(n)(side) = CopyTable(cAlbumObjectDraw.m_colRect, side)
                tempAlbumcolLine(n)(side) = CopyTable(cAlbumObjectDraw.m_colLine, side)
                tempAlbumcolBrackets(n)(side) = CopyTable(cAlbumObjectDraw.m_colBrackets, side)
                tempAlbumcolCurlyBrace(n)(side) = CopyTable(cAlbumObjectDraw.m_colCurlyBrace, side)
                tempAlbumcolLeftBracket(n)(side) = CopyTable(cAlbumObjectDraw.m_colLeftBracket, side)
                tempAlbumcolClipPic(n)(side) = CopyTable(cAlbumObjectDraw.m_colClipPic, side)
                tempAlbumcolLineBalloon(n)(side) = CopyTable(cAlbumObjectDraw.m_colLineBalloon, side)
                tempAlbumcolPolygon(n)(side) = CopyTable(cAlbumObjectDraw.m_colPolygon, side)
                tempAlbumcolPole(n)(side) = CopyTable(cAlbumObjectDraw.m_colPole, side)
                tempAlbumcolGroup(n)(side) = CopyTable(cAlbumObjectDraw.m_colGroup, side)
                tempAlbumcolMeasure(n)(side) = CopyTable(cAlbumObjectDraw.m_colMeasure, side)
                tempAlbumcolLead(n)(side) = CopyTable(cAlbumObjectDraw.m_colLead, side)
                tempAlbumcolAddLine(n)(side) = CopyTable(cAlbumObjectDraw.m_colAddLine, side)
            Next
        End Sub

        ''' <summary>アルバム番号 AlbumIndex のグループの貼付物を、表示中の貼付物（集合と数の配列）に読み込む。</summary>
        Public Sub SetObject(ByVal AlbumIndex As Integer)
            Dim n As Integer = AlbumIndex
            If n < 0 OrElse n > UBound(tempAlbumYokoTextBoxArray) Then Exit Sub
            ' The live count arrays are rebuilt with a second bound that fits both the group's
            ' slot total and the longest saved row. Example: 15 slots from the page layouts and a
            ' saved row with upper bound 20 give MaxKosu 20; with a saved bound of 10, MaxKosu
            ' stays 15 and positions 11 to 15 start at 0.
            Dim MaxKosu As Integer = Math.Max(0, tempAlbumGetTotalKosu(n, tempAlbumTotalpageNum(n)))
            For Each a As Integer()()() In ObjectCountArrays()
                If a(n) IsNot Nothing Then
                    For side As Integer = 0 To 1
                        If a(n)(side) IsNot Nothing AndAlso UBound(a(n)(side)) > MaxKosu Then MaxKosu = UBound(a(n)(side))
                    Next
                End If
            Next
            ' Each live count array is replaced by a new (1, MaxKosu) array rather than filled in
            ' place, so any reference held to the old array no longer sees the live counts.
            cAlbumObjectArray.YokoTextBoxArray = MakeCountArray(tempAlbumYokoTextBoxArray(n), MaxKosu)
            cAlbumObjectArray.TateTextBoxArray = MakeCountArray(tempAlbumTateTextBoxArray(n), MaxKosu)
            cAlbumObjectArray.ArrowArray = MakeCountArray(tempAlbumArrowArray(n), MaxKosu)
            cAlbumObjectArray.EllipseArray = MakeCountArray(tempAlbumEllipseArray(n), MaxKosu)
            cAlbumObjectArray.RectArray = MakeCountArray(tempAlbumRectArray(n), MaxKosu)
            cAlbumObjectArray.LineArray = MakeCountArray(tempAlbumLineArray(n), MaxKosu)
            cAlbumObjectArray.BracketsArray = MakeCountArray(tempAlbumBracketsArray(n), MaxKosu)
            cAlbumObjectArray.CurlyBraceArray = MakeCountArray(tempAlbumCurlyBraceArray(n), MaxKosu)
            cAlbumObjectArray.LeftBracketArray = MakeCountArray(tempAlbumLeftBracketArray(n), MaxKosu)
            cAlbumObjectArray.ClipPicArray = MakeCountArray(tempAlbumClipPicArray(n), MaxKosu)
            cAlbumObjectArray.LineBalloonArray = MakeCountArray(tempAlbumLineBalloonArray(n), MaxKosu)
            cAlbumObjectArray.PolygonArray = MakeCountArray(tempAlbumPolygonArray(n), MaxKosu)
            cAlbumObjectArray.PoleArray = MakeCountArray(tempAlbumPoleArray(n), MaxKosu)
            cAlbumObjectArray.GroupArray = MakeCountArray(tempAlbumGroupArray(n), MaxKosu)
            cAlbumObjectArray.MeasureArray = MakeCountArray(tempAlbumMeasureArray(n), MaxKosu)
            cAlbumObjectArray.LeadArray = MakeCountArray(tempAlbumLeadArray(n), MaxKosu)
            cAlbumObjectArray.AddLineArray = MakeCountArray(tempAlbumAddLineArray(n), MaxKosu)

            ' The live Hashtables are cleared and refilled in place, unlike the count arrays, so
            ' other references to the same table objects see the loaded shapes.
            For side As Integer = 0 To 1
                FillTable(cAlbumObjectDraw.m_colYokoTextBox, side, tempAlbumcolYokoTextBox(n))
                FillTable(cAlbumObjectDraw.m_colTateTextBox, side, tempAlbumcolTateTextBox(n))
                FillTable(cAlbumObjectDraw.m_colArrow, side, tempAlbumcolArrow(n))
                FillTable(cAlbumObjectDraw.m_colEllipse, side, tempAlbumcolEllipse(n))
                FillTable(cAlbumObjectDraw.m_colRect, side, tempAlbumcolRect(n))
                FillTable(cAlbumObjectDraw.m_colLine, side, tempAlbumcolLine(n))
                FillTable(cAlbumObjectDraw.m_colBrackets, side, tempAlbumcolBrackets(n))
                FillTable(cAlbumObjectDraw.m_colCurlyBrace, side, tempAlbumcolCurlyBrace(n))
                FillTable(cAlbumObjectDraw.m_colLeftBracket, side, tempAlbumcolLeftBracket(n))
                FillTable(cAlbumObjectDraw.m_colClipPic, side, tempAlbumcolClipPic(n))
                FillTable(cAlbumObjectDraw.m_colLineBalloon, side, tempAlbumcolLineBalloon(n))
                FillTable(cAlbumObjectDraw.m_colPolygon, side, tempAlbumcolPolygon(n))
                FillTable(cAlbumObjectDraw.m_colPole, side, tempAlbumcolPole(n))
                FillTable(cAlbumObjectDraw.m_colGroup, side, tempAlbumcolGroup(n))
                FillTable(cAlbumObjectDraw.m_colMeasure, side, tempAlbumcolMeasure(n))
                FillTable(cAlbumObjectDraw.m_colLead, side, tempAlbumcolLead(n))
                FillTable(cAlbumObjectDraw.m_colAddLine, side, tempAlbumcolAddLine(n))
            Next
        End Sub

        Private Function CopyArray(Of T)(ByVal src() As T) As T()
            ' Clone gives a shallow copy: a new array whose elements are the same values or object
            ' references as the source.
            If src Is Nothing Then Return Nothing
            Return CType(src.Clone(), T())
        End Function

        Private Function GetCountRow(ByVal src(,) As Integer, ByVal side As Integer) As Integer()
            ' A missing source or side yields a one-element row holding 0, so saved rows are never
            ' Nothing after RestoreObject.
            If src Is Nothing Then Return New Integer() {0}
            If side > UBound(src, 1) Then Return New Integer() {0}
            ' Copies the whole second dimension for the given side, so the row's upper bound
            ' equals the source's second bound.
            Dim row(UBound(src, 2)) As Integer
            For i As Integer = 0 To UBound(src, 2)
                row(i) = src(side, i)
            Next
            Return row
        End Function

        Private Function MakeCountArray(ByVal src()() As Integer, ByVal MaxKosu As Integer) As Integer(,)
            ' The result always has both sides and MaxKosu + 1 positions, zero wherever the source
            ' is missing or shorter; longer source rows are cut at MaxKosu.
            Dim ret(1, MaxKosu) As Integer
            If src Is Nothing Then Return ret
            For side As Integer = 0 To 1
                If side <= UBound(src) AndAlso src(side) IsNot Nothing Then
                    For i As Integer = 0 To Math.Min(MaxKosu, UBound(src(side)))
                        ret(side, i) = src(side)(i)
                    Next
                End If
            Next
            Return ret
        End Function

        Private Function CopyTable(ByVal src() As Hashtable, ByVal side As Integer) As Hashtable
            ' Missing tables give a new empty Hashtable. The copy constructor puts the key/value
            ' pairs into a new table, but the keys and values themselves are the same objects.
            If src Is Nothing OrElse side > UBound(src) OrElse src(side) Is Nothing Then Return New Hashtable
            Return New Hashtable(src(side))
        End Function

        Private Sub FillTable(ByVal dest() As Hashtable, ByVal side As Integer, ByVal src() As Hashtable)
            ' Nothing is done when the live array or its side is missing. Otherwise the side is
            ' emptied first, so a missing saved table leaves the live side empty rather than
            ' holding the previous group's shapes.
            If dest Is Nothing OrElse side > UBound(dest) Then Exit Sub
            If dest(side) Is Nothing Then
                dest(side) = New Hashtable
            Else
                dest(side).Clear()
            End If
            If src Is Nothing OrElse side > UBound(src) OrElse src(side) Is Nothing Then Exit Sub
            ' Add cannot meet a duplicate key here, because the destination was just cleared and
            ' the source keys come from one Hashtable.
            For Each de As DictionaryEntry In src(side)
                dest(side).Add(de.Key, de.Value)
            Next
        End Sub

#End Region

#Region "グループの調査"

        Public Function GetAlbumTempDataFolderPath(ByVal TabIndex As Integer) As String
            Dim n As Integer = GetAlbumIndex(TabIndex)
            ' Falls back to the default folder when the arrays or slot are missing or the stored
            ' path is empty; the fallback is computed from the tab number.
            If tempAlbumTempDataFolderPath Is Nothing OrElse n < 0 OrElse n > UBound(tempAlbumTempDataFolderPath) _
               OrElse tempAlbumTempDataFolderPath(n) Is Nothing OrElse tempAlbumTempDataFolderPath(n) = String.Empty Then
                Return GetDefaultTempDataFolderName(TabIndex)
            End If
            Return tempAlbumTempDataFolderPath(n)
        End Function

        ''' <summary>
        ''' 一時データ親フォルダの下にある、そのグループの既定の一時フォルダパス（区切り文字付き）。
        ''' </summary>
        Public Function GetDefaultTempDataFolderName(ByVal TabIndex As Integer) As String
            ' A Nothing parent is treated as empty, which makes the result a relative name such as
            ' グループ1 followed by the separator.
            Dim strParent As String = cPublicVar.m_AlbumTempDataParentFolderPath
            If strParent Is Nothing Then strParent = String.Empty
            ' The separator is added only when missing. Example: with separator \ and parent
            ' "work" or "work\", album number 2 gives "work\グループ3\".
            If strParent <> String.Empty AndAlso Not strParent.EndsWith(cPublicVar.m_strPathSeparatorChar) Then
                strParent = strParent & cPublicVar.m_strPathSeparatorChar
            End If
            Return strParent & GetDefaultGroupFolderName(GetAlbumIndex(TabIndex)) & cPublicVar.m_strPathSeparatorChar
        End Function

        ''' <summary>
        ''' そのパスがアルバムの一時データ親フォルダ（またはその下）であれば True。
        ''' </summary>
        Public Function IsAlbumTempDataFolder(ByVal strPath As String) As Boolean
            If strPath Is Nothing OrElse strPath = String.Empty Then Return False
            Dim strParent As String = cPublicVar.m_AlbumTempDataParentFolderPath
            If strParent Is Nothing OrElse strParent = String.Empty Then Return False
            ' Both paths lose trailing separators before the comparison, which ignores case.
            ' Example with separator \ and parent "a\tmp": "a\tmp\" and "a\tmp\x" give True, while
            ' "a\tmp2" gives False because the prefix must be followed by a separator.
            Dim p1 As String = strPath.TrimEnd(cPublicVar.m_strPathSeparatorChar.ToCharArray())
            Dim p2 As String = strParent.TrimEnd(cPublicVar.m_strPathSeparatorChar.ToCharArray())
            If p1.Equals(p2, StringComparison.OrdinalIgnoreCase) Then Return True
            Return p1.StartsWith(p2 & cPublicVar.m_strPathSeparatorChar, StringComparison.OrdinalIgnoreCase)
        End Function

        Public Function GetAlbumTotalpageNum(ByVal TabIndex As Integer) As Integer
            ' The displayed tab is read from the live variable, since its saved slot holds only
            ' what the last AlbumMultiShowRestoreData stored.
            If TabIndex = m_AlbumTabIndex Then Return cPublicVar.m_TotalpageNum
            Return tempAlbumTotalpageNum(GetAlbumIndex(TabIndex))
        End Function

        ''' <summary>タブ TabIndex のグループのページ PageNum のページ情報（表示中のグループは tmPageInfo）。</summary>
        Public Function GetAlbumPageInfo(ByVal TabIndex As Integer, ByVal PageNum As Integer) As cPublicVar.PageInfo
            Dim info() As cPublicVar.PageInfo
            If TabIndex = m_AlbumTabIndex Then
                info = cPublicVar.tmPageInfo
            Else
                ' Other tabs read their saved slot, so the page information array must already be
                ' allocated.
                info = tempAlbumPageInfo(GetAlbumIndex(TabIndex))
            End If
            ' An empty or missing page array yields a default PageInfo. PageNum is clamped into
            ' the array, so a page past the end returns the last entry and a negative page returns
            ' entry 0.
            If info Is Nothing OrElse info.Length = 0 Then Return New cPublicVar.PageInfo
            If PageNum < 0 Then PageNum = 0
            If PageNum > info.Length - 1 Then PageNum = info.Length - 1
            Return info(PageNum)
        End Function

        Public Function GetAlbumFlagSelectedPaper(ByVal TabIndex As Integer) As Integer
            ' Uses the same choice between live and saved values as GetAlbumTotalpageNum.
            If TabIndex = m_AlbumTabIndex Then Return cPublicVar.m_FlagSelectedPaper
            Return tempAlbumFlagSelectedPaper(GetAlbumIndex(TabIndex))
        End Function

        ''' <summary>
        ''' グループ（アルバム番号）の、TotalpageNum ページ分の写真欄の総数。
        ''' </summary>
        Public Function tempAlbumGetTotalKosu(ByVal Index As Integer, ByVal TotalpageNum As Integer) As Integer
            Dim Total As Integer = 0
            ' Sums the slot counts of pages 1 through TotalpageNum; a page count of zero or less
            ' gives 0. Example: pages with 3×2 and 3×3 layouts give 6 + 9 = 15.
            For p As Integer = 1 To TotalpageNum
                Total = Total + tempAlbumGetKosu(Index, p)
            Next
            Return Total
        End Function

        ''' <summary>
        ''' グループ（アルバム番号）のページ PageNum の写真欄の数。
        ''' </summary>
        Public Function tempAlbumGetKosu(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
            ' Reads only the saved slot, never the live variables, so for the displayed group the
            ' result reflects its last save.
            Dim info() As cPublicVar.PageInfo = tempAlbumPageInfo(Index)
            If info Is Nothing Then Return 0
            ' PageNum is clamped into the page array. The page's layout style, sheet number and
            ' paper then select one saved style entry, whose tmTatenum times tmYokonum is the slot
            ' count. Example: tmTatenum 3 and tmYokonum 2 give 6.
            If PageNum > UBound(info) Then PageNum = UBound(info)
            If PageNum < 0 Then PageNum = 0
            With info(PageNum)
                Return tempAlbumStyles(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper, Index).tmTatenum * _
                       tempAlbumStyles(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper, Index).tmYokonum
            End With
        End Function

        ''' <summary>
        ''' グループ（アルバム番号）の既定のタイトル・コメントの並び（縦横）の値。
        ''' </summary>
        Public Function tempAlbumGetDefaultFlagTY(ByVal Index As Integer) As Integer
            ' 縦置きの用紙（A4 縦・A3 縦・B4 縦・B5 縦・ユーザー縦）は 0、横置きは 1（GetFlagTY と同じ）
            Dim info() As cPublicVar.PageInfo = tempAlbumPageInfo(Index)
            ' Only the first page's paper decides, and a group with no page information gives 0.
            If info Is Nothing OrElse info.Length = 0 Then Return 0
            Select Case info(0).tmFlagSelectedPaper
                Case nSelectedPaperInfo.A4PaperT, nSelectedPaperInfo.A3PaperT, nSelectedPaperInfo.B4PaperT, _
                     nSelectedPaperInfo.B5PaperT, nSelectedPaperInfo.UserPaperT
                    Return 0
                Case Else
                    Return 1
            End Select
        End Function

        ''' <summary>
        ''' タブのグループの写真の枚数。
        ''' </summary>
        Public Function GetPicFileNum(ByVal TabIndex As Integer, ByVal FlagMamezu As Boolean) As Integer
            Dim arr() As String
            Dim mz() As String
            ' The displayed tab is counted from the live arrays and other tabs from their saved
            ' slot, with 0 for a slot outside the arrays.
            If TabIndex = m_AlbumTabIndex Then
                arr = cPublicVar.PicArray
                mz = cAlbumMamezuArray.MamezuPicArray
            Else
                Dim n As Integer = GetAlbumIndex(TabIndex)
                If tempAlbumPicArray Is Nothing OrElse n < 0 OrElse n > UBound(tempAlbumPicArray) Then Return 0
                arr = tempAlbumPicArray(n)
                mz = tempAlbumMamezuPicArray(n)
            End If
            Dim cnt As Integer = 0
            If arr IsNot Nothing Then
                ' Counting starts at index 1, so element 0 is never counted, and Nothing or empty
                ' strings are skipped. Example: {"", "a.jpg", "", "b.jpg"} gives 2, and a mamezu
                ' array {"", "m.jpg"} adds 1 when FlagMamezu is True.
                For i As Integer = 1 To UBound(arr)
                    If arr(i) IsNot Nothing AndAlso arr(i) <> String.Empty Then cnt = cnt + 1
                Next
            End If
            If FlagMamezu AndAlso mz IsNot Nothing Then
                For i As Integer = 1 To UBound(mz)
                    If mz(i) IsNot Nothing AndAlso mz(i) <> String.Empty Then cnt = cnt + 1
                Next
            End If
            Return cnt
        End Function

        Private Function IsArrayBlank(ByVal arr() As String, ByVal StartIndex As Integer, ByVal EndIndex As Integer) As Boolean
            If arr Is Nothing Then Return True
            ' The range is clamped to 1 through the array's upper bound; an empty range, including
            ' StartIndex above EndIndex, reports blank.
            For i As Integer = Math.Max(1, StartIndex) To Math.Min(EndIndex, UBound(arr))
                If arr(i) IsNot Nothing AndAlso arr(i) <> String.Empty Then Return False
            Next
            Return True
        End Function

        Private Function IsObjectBlank(ByVal n As Integer, ByVal StartIndex As Integer, ByVal EndIndex As Integer) As Boolean
            For Each a As Integer()()() In ObjectCountArrays()
                ' Missing shape arrays, slots or sides are skipped. Any positive count on either
                ' side within the range makes the group non-blank.
                If a Is Nothing OrElse n > UBound(a) OrElse a(n) Is Nothing Then Continue For
                For side As Integer = 0 To 1
                    If a(n)(side) Is Nothing Then Continue For
                    For i As Integer = Math.Max(1, StartIndex) To Math.Min(EndIndex, UBound(a(n)(side)))
                        If a(n)(side)(i) > 0 Then Return False
                    Next
                Next
            Next
            Return True
        End Function

        ''' <summary>
        ''' グループに写真、文字、豆図、図形のいずれもなければ True。
        ''' </summary>
        Public Function IsAlbumGroupBlank(ByVal TabIndex As Integer) As Boolean
            ' The displayed group is saved first, so the checks below, which read only saved
            ' slots, see its current content.
            If TabIndex = m_AlbumTabIndex Then AlbumMultiShowRestoreData(TabIndex, True)
            Dim n As Integer = GetAlbumIndex(TabIndex)
            If tempAlbumPicArray Is Nothing OrElse n < 0 OrElse n > UBound(tempAlbumPicArray) Then Return True
            If tempAlbumPicArray(n) Is Nothing Then Return True
            ' Integer.MaxValue as the end index means the whole array, because IsArrayBlank and
            ' IsObjectBlank clamp it to the upper bound.
            Dim Max As Integer = Integer.MaxValue
            If Not IsArrayBlank(tempAlbumPicArray(n), 1, Max) Then Return False
            If Not IsArrayBlank(tempAlbumTitleArray(n), 1, Max) Then Return False
            If Not IsArrayBlank(tempAlbumCommentArray(n), 1, Max) Then Return False
            If Not IsArrayBlank(tempAlbumHeaderArray(n), 1, Max) Then Return False
            If Not IsArrayBlank(tempAlbumFooterArray(n), 1, Max) Then Return False
            If Not IsArrayBlank(tempAlbumMamezuPicArray(n), 1, Max) Then Return False
            If Not IsObjectBlank(n, 1, Max) Then Return False
            Return True
        End Function

        ''' <summary>
        ''' グループのページ PageNum に写真、文字、豆図、図形のいずれもなければ True。
        ''' </summary>
        Public Function IsAlbumPageBlank(ByVal TabIndex As Integer, ByVal PageNum As Integer) As Boolean
            ' Saves the displayed group before reading saved slots, as IsAlbumGroupBlank does.
            If TabIndex = m_AlbumTabIndex Then AlbumMultiShowRestoreData(TabIndex, True)
            Dim n As Integer = GetAlbumIndex(TabIndex)
            If tempAlbumPicArray Is Nothing OrElse n < 0 OrElse n > UBound(tempAlbumPicArray) Then Return True
            If tempAlbumPicArray(n) Is Nothing Then Return True
            ' Pages past the group's page count are reported blank. Page numbers below 1 produce
            ' an empty range below, so they are reported blank too.
            If PageNum > tempAlbumTotalpageNum(n) Then Return True
            ' The page's picture positions run from the slot total of the preceding pages plus one
            ' to the total through this page. Example: with 6 slots on page 1 and 4 on page 2,
            ' page 2 covers positions 7 to 10.
            Dim StartIndex As Integer = tempAlbumGetTotalKosu(n, PageNum - 1) + 1
            Dim EndIndex As Integer = tempAlbumGetTotalKosu(n, PageNum)
            If Not IsArrayBlank(tempAlbumPicArray(n), StartIndex, EndIndex) Then Return False
            If Not IsArrayBlank(tempAlbumTitleArray(n), StartIndex, EndIndex) Then Return False
            If Not IsArrayBlank(tempAlbumCommentArray(n), StartIndex, EndIndex) Then Return False
            If Not IsArrayBlank(tempAlbumMamezuPicArray(n), StartIndex, EndIndex) Then Return False
            ' Headers and footers are indexed by page number rather than by picture position.
            If Not IsArrayBlank(tempAlbumHeaderArray(n), PageNum, PageNum) Then Return False
            If Not IsArrayBlank(tempAlbumFooterArray(n), PageNum, PageNum) Then Return False
            If Not IsObjectBlank(n, StartIndex, EndIndex) Then Return False
            Return True
        End Function

#End Region

#Region "グループの初期化"

        ''' <summary>
        ''' タブ TabIndex のグループを空のアルバムに戻す（写真、文字、図形を消す。一時フォルダのファイルは
        ''' FlagAllGroup のときだけ消し、グループ内全消去では元に戻すために残す）。
        ''' 表示中でないグループを初期化するときは、表示中のグループのデータを保ったまま行う。
        ''' FlagAllGroup はすべてのグループを順に初期化する途中であることを、FlagRefresh は
        ''' 初期化のあとタブ表示と編集中フラグを更新することを示す。
        ''' </summary>
        Public Sub InitializeIndicatedAlbumGroup(ByVal TabControl1 As TabControl, ByVal TabIndex As Integer, ByVal FlagAllGroup As Boolean, ByVal FlagRefresh As Boolean)
            ' The displayed tab is captured first, because the steps below temporarily replace the
            ' live variables with the target group's data.
            Dim CurrentTab As Integer = m_AlbumTabIndex
            Dim FlagCurrent As Boolean = (TabIndex = CurrentTab)

            ' The arrays are grown for the target slot before anything is saved into it.
            If tempAlbumPicArray Is Nothing OrElse GetAlbumIndex(TabIndex) > UBound(tempAlbumPicArray) Then
                SetAlbumMultiArrays(GetAlbumIndex(TabIndex), GetAlbumIndex(TabIndex))
            End If

            '表示中のグループのデータを退避する
            If Not FlagCurrent AndAlso CurrentTab >= 0 Then
                ' Without this save, edits made to the displayed group since its last save would
                ' be lost when the live variables are reset for the target.
                AlbumMultiShowRestoreData(CurrentTab, True)
            End If

            Dim strFolder As String = cPublicVar.m_AlbumTempDataFolderPath
            ' The live temporary folder points at the target group's folder while its data is
            ' reset, and is put back afterwards when the target is not the displayed group.
            cPublicVar.m_AlbumTempDataFolderPath = GetAlbumTempDataFolderPath(TabIndex)

            '公開変数を空のアルバムにして、そのグループとして保存する
            Thumbnail.ResetPublicVar(TabIndex, Not FlagAllGroup)
            ' ResetmPicInfo sizes the picture info, mamezu and size-rate arrays from
            ' cPublicVar.m_TotalpageNum as it stands after Thumbnail.ResetPublicVar; the emptied
            ' state is then stored as the target's slot.
            ResetmPicInfo()
            AlbumMultiShowRestoreData(TabIndex, True)

            ' For another tab the previous folder is restored and the displayed group is reloaded
            ' from the slot saved above, so the view returns as it was. For the displayed tab the
            ' emptied live state stays.
            If Not FlagCurrent Then
                cPublicVar.m_AlbumTempDataFolderPath = strFolder
                If CurrentTab >= 0 Then
                    AlbumMultiShowSetData(CurrentTab)
                End If
            End If

            ' Only with FlagRefresh is the tab text recounted and the album marked dirty.
            If FlagRefresh Then
                SetTabPageText(TabControl1, TabIndex, cPublicVar.m_FlagMode, True, False)
                cAlbum1.SetAlbumDirty()
            End If
        End Sub

        Private Sub ResetmPicInfo()
            ' Kosu is the total slot count from cPageAttribute.GetTotalKosu, and each array gets
            ' Kosu + 1 elements (0 through Kosu).
            Dim Kosu As Integer = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
            ' ReDim without Preserve discards the old contents, so picture info starts from
            ' default values and MamezuShowArray stays all False.
            ReDim cPublicVar.m_AlbumPicInfo(Kosu)
            ReDim cAlbumMamezuArray.MamezuPicArray(Kosu)
            ReDim cAlbumMamezuArray.MamezuShowArray(Kosu)
            ReDim cAlbumMamezuArray.MamezuSizeArray(Kosu)
            ' Mamezu picture paths are set to empty strings rather than left Nothing, and every
            ' mamezu size starts as MM_Large.
            For i As Integer = 0 To Kosu
                cAlbumMamezuArray.MamezuPicArray(i) = String.Empty
                cAlbumMamezuArray.MamezuSizeArray(i) = cAlbumMamezuArray.EnumMamezuSize.MM_Large
            Next
            cPicSizeRate.SetPicSizeRateArray(Kosu)
        End Sub

#End Region

#Region "出力するグループ"

        ''' <summary>
        ''' 印刷・エクセル出力の対象グループ（m_GroupTabOutPut）を用意する。
        ''' 表示中のグループを保存し、空でないグループを対象にする。対象がなければ False。
        ''' </summary>
        Public Function SetGroupOutPut(ByVal OutPut As cPublicVar.EnumOutPut) As Boolean
            ' The displayed group is saved first so that its blank check and output flag use
            ' current data.
            AlbumMultiShowRestoreData(m_AlbumTabIndex, True)
            Dim FlagAny As Boolean = False
            ' The previous selection is kept aside because the array is replaced below.
            Dim Old() As Boolean = cPublicVar.m_GroupTabOutPut
            ReDim cPublicVar.m_GroupTabOutPut(m_AlbumTabNum - 1)
            For i As Integer = 0 To m_AlbumTabNum - 1
                ' Blank groups are never output. When printing, if an earlier selection had at
                ' least one group chosen, that choice is kept and the displayed group is always
                ' added; otherwise every non-blank group is chosen. Example: old {True, False,
                ' False}, displayed tab 2, groups 0 and 2 non-blank and group 1 blank give {True,
                ' False, True}.
                If IsAlbumGroupBlank(i) Then
                    cPublicVar.m_GroupTabOutPut(i) = False
                ElseIf Old IsNot Nothing AndAlso i <= UBound(Old) AndAlso OutPut = cPublicVar.EnumOutPut.MM_Print AndAlso Old.Contains(True) Then
                    cPublicVar.m_GroupTabOutPut(i) = Old(i) OrElse i = m_AlbumTabIndex
                Else
                    cPublicVar.m_GroupTabOutPut(i) = True
                End If
                If cPublicVar.m_GroupTabOutPut(i) Then FlagAny = True
            Next
            ' When every group ends up unselected, the displayed group is selected anyway.
            If FlagAny = False Then
                cPublicVar.m_GroupTabOutPut(m_AlbumTabIndex) = True
            End If
            Return True
        End Function

        ''' <summary>
        ''' 簡易バックアップの保存中は終わるまで待つ。
        ''' </summary>
        Public Sub WaitForEasyBackUp()
            ' Polls every 50 ms while DoEvents pumps the message queue, so the window keeps
            ' responding. The wait ends after 60 seconds (60000 ms) whether or not the backup has
            ' finished.
            Dim sw As Stopwatch = Stopwatch.StartNew()
            Do While cAlbumBackUp.m_FlagBackupBusy
                Application.DoEvents()
                System.Threading.Thread.Sleep(50)
                If sw.ElapsedMilliseconds > 60000 Then Exit Do
            Loop
        End Sub

#End Region

    End Module
End Namespace

' Reads the older comma-separated layout settings format into the shared cPublicVar arrays, and
' can merge a default A4 layout into chosen paper slots. Each versioned entry point passes a paper
' count and three section flags to one common reader. That reader pulls fields strictly in file
' order through NextLayoutField, so any change in loop order shifts every later value. Optional
' trailing sections are read only while data remains, and papers missing from four-paper files are
' filled from the first two. ReadDefaultA4LayoutSettingData saves the current global state, lets
' the stream reader overwrite it, takes papers 0 and 1, then puts the saved state back.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module mSettingFileReadAndWrite

#Region "古い形式のレイアウト設定ファイル（RayoutSettings.ini）"

    ''' <summary>
    ''' FileOpen で開いたファイルから次の値を読む（カンマと改行で区切られた値）。
    ''' </summary>
    Private Function NextLayoutField(ByVal nFile As Integer) As String
        ' FileSystem.Input fills s with the next comma- or line-delimited field of file number
        ' nFile and advances the read position; a Nothing result becomes an empty string so
        ' callers can hand it straight to Val or TryParse.
        Dim s As String = String.Empty
        FileSystem.Input(nFile, s)
        If s Is Nothing Then Return String.Empty
        Return s
    End Function

    ''' <summary>
    ''' Accepts both spellings of a stored flag: text that Boolean.TryParse knows, such as "True",
    ''' is used as is; anything else goes through Val, so "1" gives True and "0" or an empty field
    ''' gives False.
    ''' </summary>
    Private Function NextLayoutBool(ByVal nFile As Integer) As Boolean
        Dim s As String = NextLayoutField(nFile)
        Dim b As Boolean
        If Boolean.TryParse(s, b) Then Return b
        Return Val(s) <> 0
    End Function

    ''' <summary>
    ''' 古い形式のレイアウト設定を読む。値の並びは ReadLayout と同じで、用紙の数 PaperNum
    ''' （第５版まで 4、第６版から 10）と、版によってない部分がある。
    ''' FlagFonts: 写真・豆図以外の文字の書式があるか、FlagShowSelect: 初期入力の設定があるか、
    ''' FlagUserPaper: ユーザー定義用紙があるか。FlagInitialSetting が True なら最後に
    ''' PublicVarInput で表示中の設定にする。読めれば True。
    ''' </summary>
    Private Function ReadLegacyLayoutSettingFile(ByVal nFile As Integer, ByVal VerName As String, ByVal FlagInitialSetting As Boolean, _
                                                 ByVal PaperNum As Integer, ByVal FlagFonts As Boolean, ByVal FlagShowSelect As Boolean, _
                                                 ByVal FlagUserPaper As Boolean) As Boolean
        ' P, Q and R index tmStyle and tmLayoutName as (P, Q, paper); P always runs 0 to 3 and Q 0
        ' to 5 in this module.
        Dim P As Integer, Q As Integer, R As Integer, i As Integer
        ' Any exception in the required sections returns False, but the fields already stored in
        ' cPublicVar before the failure keep their new values.
        Try
            ' The layout name is read and discarded only to move the read position past it.
            NextLayoutField(nFile)  'レイアウト名
            cPublicVar.m_FlagTYArray = NextLayoutBool(nFile)
            cPublicVar.m_FlagPaperSize = Val(NextLayoutField(nFile))
            cPublicVar.m_TYFlag = Val(NextLayoutField(nFile))
            cPublicVar.m_FlagSelectedPaper = Val(NextLayoutField(nFile))
            cPublicVar.m_SelectedPicSheetNum = Val(NextLayoutField(nFile))
            cPublicVar.m_SelectedTabNum = Val(NextLayoutField(nFile))

            ' Each array is read for all papers before the next array starts, so with PaperNum 4
            ' the file holds four left margins, then four right margins, and so on.
            For i = 0 To PaperNum - 1 : cPublicVar.Lmargin(i) = Val(NextLayoutField(nFile)) : Next
            For i = 0 To PaperNum - 1 : cPublicVar.Rmargin(i) = Val(NextLayoutField(nFile)) : Next
            For i = 0 To PaperNum - 1 : cPublicVar.Umargin(i) = Val(NextLayoutField(nFile)) : Next
            For i = 0 To PaperNum - 1 : cPublicVar.Dmargin(i) = Val(NextLayoutField(nFile)) : Next
            For i = 0 To PaperNum - 1 : cPublicVar.tmNumberInfomation(i).tmFlagShowNumber = NextLayoutBool(nFile) : Next
            For i = 0 To PaperNum - 1 : cPublicVar.tmNumberInfomation(i).tmFlagTBSelect = NextLayoutBool(nFile) : Next
            For i = 0 To PaperNum - 1 : cPublicVar.tmNumberInfomation(i).tmFlagPosition = Val(NextLayoutField(nFile)) : Next
            For i = 0 To PaperNum - 1 : cPublicVar.tmNumberInfomation(i).tmTBSpace = Val(NextLayoutField(nFile)) : Next
            For i = 0 To PaperNum - 1 : cPublicVar.tmNumberInfomation(i).tmLRSpace = Val(NextLayoutField(nFile)) : Next
            For i = 0 To PaperNum - 1 : cPublicVar.tmNumberInfomation(i).tmNumFontName = Val(NextLayoutField(nFile)) : Next
            For i = 0 To PaperNum - 1 : cPublicVar.tmNumberInfomation(i).tmNumFontSize = Val(NextLayoutField(nFile)) : Next

            ' For each style group P and paper R, the blocks come in this order: six names, six
            ' style records, six picture fonts, six mamezu fonts, six show flags, then the
            ' optional font and initial-input blocks.
            For P = 0 To 3
                For R = 0 To PaperNum - 1
                    For Q = 0 To 5
                        cPublicVar.tmLayoutName(P, Q, R) = NextLayoutField(nFile)
                    Next
                    For Q = 0 To 5
                        With cPublicVar.tmStyle(P, Q, R)
                            .tmTatenum = Val(NextLayoutField(nFile))
                            .tmYokonum = Val(NextLayoutField(nFile))
                            .tmHeadH = Val(NextLayoutField(nFile))
                            .tmFootH = Val(NextLayoutField(nFile))
                            .tmTitleH = Val(NextLayoutField(nFile))
                            .tmCommentH = Val(NextLayoutField(nFile))
                            .tmHPV = Val(NextLayoutField(nFile))
                            .tmFPV = Val(NextLayoutField(nFile))
                            .tmPPV = Val(NextLayoutField(nFile))
                            .tmPPH = Val(NextLayoutField(nFile))
                            .tmPCV = Val(NextLayoutField(nFile))
                            .tmPCH = Val(NextLayoutField(nFile))
                            .tmnRatio = Val(NextLayoutField(nFile))
                            .tmPhotoMin = Val(NextLayoutField(nFile))
                            .tmCommentMinW = Val(NextLayoutField(nFile))
                            .tmCommentMaxW = Val(NextLayoutField(nFile))
                            .tmFlagTitle = NextLayoutBool(nFile)
                            .tmFlagComment = NextLayoutBool(nFile)
                            .tmFlagHeader = NextLayoutBool(nFile)
                            .tmFlagFooter = NextLayoutBool(nFile)
                            .tmYohakuShow = NextLayoutBool(nFile)
                            .tmKeisenShow = NextLayoutBool(nFile)
                        End With
                    Next
                    For Q = 0 To 5
                        With cPublicVar.tmStyle(P, Q, R).tmPicFont
                            .tmFontName = Val(NextLayoutField(nFile))
                            .tmFontSize = Val(NextLayoutField(nFile))
                            .tmStyle1 = Val(NextLayoutField(nFile))
                            .tmStyle2 = Val(NextLayoutField(nFile))
                            .tmStyleColor = Val(NextLayoutField(nFile))
                        End With
                    Next
                    For Q = 0 To 5
                        With cPublicVar.tmStyle(P, Q, R).tmMamezuFont
                            .tmStyle1 = Val(NextLayoutField(nFile))
                            .tmStyle2 = Val(NextLayoutField(nFile))
                            .tmStyleColor = Val(NextLayoutField(nFile))
                            .tmAlignH = Val(NextLayoutField(nFile))
                        End With
                    Next
                    For Q = 0 To 5
                        cPublicVar.tmStyle(P, Q, R).tmMamezuShow = NextLayoutBool(nFile)
                    Next
                    ' This block is present only when FlagFonts is set. It holds four font kinds,
                    ' each written for all six Q before the next kind, with ten fields per font.
                    If FlagFonts Then
                        For Each n As Integer In New Integer() {0, 1, 2, 3}
                            For Q = 0 To 5
                                ' f is filled and then assigned back through the matching Select
                                ' Case, so the read values reach the array element even if
                                ' LayoutFont is a value type.
                                Dim f As LayoutFont
                                Select Case n
                                    Case 0 : f = cPublicVar.tmStyle(P, Q, R).tmTitleFont
                                    Case 1 : f = cPublicVar.tmStyle(P, Q, R).tmCommentFont
                                    Case 2 : f = cPublicVar.tmStyle(P, Q, R).tmHeaderFont
                                    Case Else : f = cPublicVar.tmStyle(P, Q, R).tmFooterFont
                                End Select
                                f.tmFontName = Val(NextLayoutField(nFile))
                                f.tmFontBold = NextLayoutBool(nFile)
                                f.tmFontSize = Val(NextLayoutField(nFile))
                                f.tmFontColor = Val(NextLayoutField(nFile))
                                f.tmAlignH = Val(NextLayoutField(nFile))
                                f.tmAlignV = Val(NextLayoutField(nFile))
                                f.tmULine = NextLayoutBool(nFile)
                                f.tmStyle1 = Val(NextLayoutField(nFile))
                                f.tmStyle2 = Val(NextLayoutField(nFile))
                                f.tmStyleColor = Val(NextLayoutField(nFile))
                                Select Case n
                                    Case 0 : cPublicVar.tmStyle(P, Q, R).tmTitleFont = f
                                    Case 1 : cPublicVar.tmStyle(P, Q, R).tmCommentFont = f
                                    Case 2 : cPublicVar.tmStyle(P, Q, R).tmHeaderFont = f
                                    Case Else : cPublicVar.tmStyle(P, Q, R).tmFooterFont = f
                                End Select
                            Next
                        Next
                    End If
                    ' Ten fields per Q, present only when FlagShowSelect is set; the prefix and
                    ' the two number-format strings are kept as raw text instead of going through
                    ' Val.
                    If FlagShowSelect Then
                        For Q = 0 To 5
                            With cPublicVar.tmStyle(P, Q, R)
                                .tmTitleShowSelect = Val(NextLayoutField(nFile))
                                .tmCommentShowSelect = Val(NextLayoutField(nFile))
                                .tmFileExtention = Val(NextLayoutField(nFile))
                                .tmPictureDateFormat = Val(NextLayoutField(nFile))
                                .tmFlagDatePrefix = NextLayoutBool(nFile)
                                .tmstrDatePrefix = NextLayoutField(nFile)
                                .tmstrPicNumFormatLeft = NextLayoutField(nFile)
                                .tmstrPicNumFormatRight = NextLayoutField(nFile)
                                .tmPicStartNum = Val(NextLayoutField(nFile))
                                .tmPicNumFormat = Val(NextLayoutField(nFile))
                            End With
                        Next
                    End If
                Next
            Next

            ' The user-defined paper's name and its two sizes follow all the style data, and only
            ' files read with FlagUserPaper contain them.
            If FlagUserPaper Then
                cPublicVar.m_UserPaperName = NextLayoutField(nFile)
                cPublicVar.mUserTate = Val(NextLayoutField(nFile))
                cPublicVar.mUserYoko = Val(NextLayoutField(nFile))
            End If
        Catch
            Return False
        End Try

        '版によってない値（罫線の種類、タイトルの自動の大きさ）は、あれば読む
        Try
            If Not EOF(nFile) Then
                For P = 0 To 3
                    For R = 0 To PaperNum - 1
                        For Q = 0 To 5
                            cPublicVar.tmStyle(P, Q, R).tmKeisenStyle2 = Val(NextLayoutField(nFile))
                        Next
                    Next
                Next
            End If
            If Not EOF(nFile) Then
                For P = 0 To 3
                    For R = 0 To PaperNum - 1
                        For Q = 0 To 5
                            cPublicVar.tmStyle(P, Q, R).tmTitleAutoSize = NextLayoutBool(nFile)
                        Next
                    Next
                Next
            End If
        Catch
        End Try

        '用紙の数が少ない古い形式では、ない用紙の設定に A4 の設定を写す
        If PaperNum < 10 Then
            ' Example with PaperNum 4: R runs 4 to 9, and Src = R Mod 2 makes papers 4, 6 and 8
            ' copy paper 0 while papers 5, 7 and 9 copy paper 1.
            For R = PaperNum To 9
                Dim Src As Integer = R Mod 2
                cPublicVar.Lmargin(R) = cPublicVar.Lmargin(Src)
                cPublicVar.Rmargin(R) = cPublicVar.Rmargin(Src)
                cPublicVar.Umargin(R) = cPublicVar.Umargin(Src)
                cPublicVar.Dmargin(R) = cPublicVar.Dmargin(Src)
                cPublicVar.tmNumberInfomation(R) = cPublicVar.tmNumberInfomation(Src)
                For P = 0 To 3
                    For Q = 0 To 5
                        cPublicVar.tmLayoutName(P, Q, R) = cPublicVar.tmLayoutName(P, Q, Src)
                        cPublicVar.tmStyle(P, Q, R) = cPublicVar.tmStyle(P, Q, Src)
                    Next
                Next
            Next
        End If

        ' Runs after the fill-in, so PublicVarInput sees all ten papers populated.
        If FlagInitialSetting Then
            cDrawPicture.PublicVarInput()
        End If
        Return True
    End Function

    ''' <summary>レイアウト設定ファイル Ver1.01 ～ Ver1.02</summary>
    Public Function FirstReadLayoutSettingInitialFile(ByVal nFile As Integer, ByVal VerName As String, ByVal FlagInitialSetting As Boolean) As Boolean
        ' Four papers and none of the optional sections.
        Return ReadLegacyLayoutSettingFile(nFile, VerName, FlagInitialSetting, 4, False, False, False)
    End Function

    ''' <summary>レイアウト設定ファイル Ver1.10</summary>
    Public Function SecondReadLayoutSettingInitialFile(ByVal nFile As Integer, ByVal VerName As String, ByVal FlagInitialSetting As Boolean) As Boolean
        ' Adds the title, comment, header and footer font block.
        Return ReadLegacyLayoutSettingFile(nFile, VerName, FlagInitialSetting, 4, True, False, False)
    End Function

    ''' <summary>レイアウト設定ファイル Ver1.20 ～ ProVer1.07</summary>
    Public Function ThirdReadLayoutSettingInitialFile(ByVal nFile As Integer, ByVal VerName As String, ByVal FlagInitialSetting As Boolean) As Boolean
        ' Adds the initial-input block as well; the arguments match the fifth reader exactly.
        Return ReadLegacyLayoutSettingFile(nFile, VerName, FlagInitialSetting, 4, True, True, False)
    End Function

    ''' <summary>レイアウト設定ファイル ProVer1.10 ～ ProVer2.03.16（用紙は A4、A3、B4、B5 の縦横の組の 4 つまで）</summary>
    Public Function FifthReadLayoutSettingInitialFile(ByVal nFile As Integer, ByVal VerName As String, ByVal FlagInitialSetting As Boolean) As Boolean
        Return ReadLegacyLayoutSettingFile(nFile, VerName, FlagInitialSetting, 4, True, True, False)
    End Function

    ''' <summary>レイアウト設定ファイル ProVer2.03.17 ～（10 の用紙とユーザー定義用紙）</summary>
    Public Function SixthReadLayoutSettingInitialFile(ByVal nFile As Integer, ByVal VerName As String, ByVal FlagInitialSetting As Boolean) As Boolean
        ' Only this reader expects ten papers and the user paper fields, so the fill-in from
        ' papers 0 and 1 is skipped.
        Return ReadLegacyLayoutSettingFile(nFile, VerName, FlagInitialSetting, 10, True, True, True)
    End Function

    ''' <summary>
    ''' A4 の既定のレイアウト（レイアウト設定ファイルの形式）を読み、その A4 縦・横の設定を
    ''' 用紙 TateIndex、YokoIndex（ユーザー定義用紙）に写す。ほかの用紙の設定は変えない。
    ''' </summary>
    Public Sub ReadDefaultA4LayoutSettingData(ByVal strPath As String, ByVal TateIndex As Integer, ByVal YokoIndex As Integer)
        ' Saves every global that the stream reader may overwrite, so that all of it can be put
        ' back once the A4 slots have been taken.
        Dim SaveStyle(,,) As cPublicVar.StyleInfo = CType(cPublicVar.tmStyle.Clone(), cPublicVar.StyleInfo(,,))
        Dim SaveName(,,) As String = CType(cPublicVar.tmLayoutName.Clone(), String(,,))
        ' Margins are saved as new Single arrays built by CopyMargin and written back element by
        ' element further down.
        Dim SaveL() As Single = CopyMargin(cPublicVar.Lmargin)
        Dim SaveR() As Single = CopyMargin(cPublicVar.Rmargin)
        Dim SaveU() As Single = CopyMargin(cPublicVar.Umargin)
        Dim SaveD() As Single = CopyMargin(cPublicVar.Dmargin)
        Dim SaveNum() As cPublicVar.NumberInformation = CType(cPublicVar.tmNumberInfomation.Clone(), cPublicVar.NumberInformation())
        Dim SaveFlagTYArray As Boolean = cPublicVar.m_FlagTYArray
        Dim SaveFlagPaperSize As Integer = cPublicVar.m_FlagPaperSize
        Dim SaveTYFlag As Integer = cPublicVar.m_TYFlag
        Dim SaveFlagSelectedPaper As Integer = cPublicVar.m_FlagSelectedPaper
        Dim SaveSelectedPicSheetNum As Integer = cPublicVar.m_SelectedPicSheetNum
        Dim SaveSelectedTabNum As Integer = cPublicVar.m_SelectedTabNum
        Dim SaveUserPaperName As String = cPublicVar.m_UserPaperName
        Dim SaveUserTate As Single = cPublicVar.mUserTate
        Dim SaveUserYoko As Single = cPublicVar.mUserYoko

        ' When the stream reader returns False, no slot of the saved state changes and the saved
        ' state alone is restored.
        If StreamReadLayoutSettingFile(strPath, True, False) Then
            '読んだ A4 縦（0）と A4 横（1）を保存しておいた設定の TateIndex、YokoIndex に入れる
            For Each pair As Integer() In New Integer()() {New Integer() {0, TateIndex}, New Integer() {1, YokoIndex}}
                Dim Src As Integer = pair(0)
                Dim Dest As Integer = pair(1)
                SaveL(Dest) = cPublicVar.Lmargin(Src)
                SaveR(Dest) = cPublicVar.Rmargin(Src)
                SaveU(Dest) = cPublicVar.Umargin(Src)
                SaveD(Dest) = cPublicVar.Dmargin(Src)
                SaveNum(Dest) = cPublicVar.tmNumberInfomation(Src)
                For P As Integer = 0 To 3
                    For Q As Integer = 0 To 5
                        SaveStyle(P, Q, Dest) = cPublicVar.tmStyle(P, Q, Src)
                        SaveName(P, Q, Dest) = cPublicVar.tmLayoutName(P, Q, Src)
                    Next
                Next
            Next
        End If

        ' Putting the saved state back drops everything else the reader loaded, so only the slots
        ' TateIndex and YokoIndex end up with new values.
        cPublicVar.tmStyle = SaveStyle
        cPublicVar.tmLayoutName = SaveName
        ' UBound of SaveL bounds all four margin writes, which relies on the four margin arrays
        ' having the same length.
        For i As Integer = 0 To UBound(SaveL)
            cPublicVar.Lmargin(i) = SaveL(i)
            cPublicVar.Rmargin(i) = SaveR(i)
            cPublicVar.Umargin(i) = SaveU(i)
            cPublicVar.Dmargin(i) = SaveD(i)
        Next
        cPublicVar.tmNumberInfomation = SaveNum
        cPublicVar.m_FlagTYArray = SaveFlagTYArray
        cPublicVar.m_FlagPaperSize = SaveFlagPaperSize
        cPublicVar.m_TYFlag = SaveTYFlag
        cPublicVar.m_FlagSelectedPaper = SaveFlagSelectedPaper
        cPublicVar.m_SelectedPicSheetNum = SaveSelectedPicSheetNum
        cPublicVar.m_SelectedTabNum = SaveSelectedTabNum
        cPublicVar.m_UserPaperName = SaveUserPaperName
        cPublicVar.mUserTate = SaveUserTate
        cPublicVar.mUserYoko = SaveUserYoko
    End Sub

    ''' <summary>
    ''' Takes Object so it accepts whichever array type the margin fields have. Each element goes
    ''' through CSng, and a zero-length source gives a zero-length result because ret is then
    ''' declared with upper bound -1.
    ''' </summary>
    Private Function CopyMargin(ByVal src As Object) As Single()
        Dim arr As Array = CType(src, Array)
        Dim ret(arr.Length - 1) As Single
        For i As Integer = 0 To arr.Length - 1
            ret(i) = CSng(arr.GetValue(i))
        Next
        Return ret
    End Function

#End Region

End Module
End Namespace

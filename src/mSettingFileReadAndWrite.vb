' Loads and saves the application's settings files: automatic level-correction conditions,
' per-layout initial info, option values, background board styles, printer lists, registered words
' (native and CSV), the cover format, shortcut keys and page layouts. Most formats hold one value
' per line, and each writer's line order is the contract its reader replays, with text blocks
' followed by a separator line. Readers check the version name stored in the file to decide which
' trailing fields exist, and fall back to fixed defaults for fields older files lack. Several
' readers first copy lines into the shared cDrawPicture.m_strData buffer from index 1, pass a
' position to a parser that walks it, and clear the buffer afterwards. Results land mostly in
' shared state such as cPublicVar.tmStyle, the cover variables and the cPrinterSetting arrays.
Imports System.Drawing.Printing
Imports System.Text
Imports System.IO
Imports FreePhotomasterPro.NET.cPublicVar


Namespace FreePhotomasterPro.NET
Module mSettingFileReadAndWrite


#Region "AutoLevelCorrectFile.ini"

    ''' <summary>
    ''' Builds the level-correction settings path by joining the settings folder from cDrawPicture,
    ''' the separator held in cPublicVar and the fixed file name; AutoLevelCorrectInitialSetting
    ''' uses it to find the file.
    ''' </summary>
    Public Function GetAutoLevelCorrectFilePath() As String
        Dim tmpPath As String

        tmpPath = cDrawPicture.GetSettingFileFolderPath() & cPublicVar.m_strPathSeparatorChar
        tmpPath = tmpPath & "AutoLevelCorrectFile.ini"
        GetAutoLevelCorrectFilePath = tmpPath
    End Function

    ''' <summary>
    ''' Fills both conditions from the file or with built-in defaults. Each condition falls back on
    ''' its own when its header line is not found. Any exception while parsing resets both
    ''' conditions, so a fully read A is not kept next to defaults for B.
    ''' </summary>
    Public Sub AutoLevelCorrectInitialSetting(ByRef tmpLevelCorrectConditionA As mAutoLevel.LevelCorrectCondition, _
                                              ByRef tmpLevelCorrectConditionB As mAutoLevel.LevelCorrectCondition)
        Dim sr As System.IO.StreamReader = Nothing
        Dim strPath As String
        Dim VerName As String = String.Empty
        Dim tmpstrLine As String
        strPath = GetAutoLevelCorrectFilePath()
        If System.IO.File.Exists(strPath) Then
            Try
                ' The encoding comes from cAlbum1.GetPhotomasEncoding in read mode; the writer
                ' asks the same helper in save mode.
                sr = New System.IO.StreamReader(strPath, cAlbum1.GetPhotomasEncoding(strPath, cAlbum1.EnumFileReadOrSave.MM_FileRead))
                ' The writer puts a fixed title line first and the version second; these two reads
                ' consume that preamble so the header search starts at the first condition block.
                VerName = sr.ReadLine
                tmpstrLine = sr.ReadLine
                ' A is searched first and B afterwards on the same reader. The header search only
                ' moves forward, so the file must list A before B, which is the order the writer
                ' uses.
                If Not ReadAutoLevelCorrect(tmpstrLine, sr, tmpLevelCorrectConditionA, mAutoLevel.EnumLevelCorrectConditionAB.MM_A) Then
                    SetInitialAutoLevelCorrectA(tmpLevelCorrectConditionA)
                End If
                ' If A's header was missing, its search consumed the whole stream, so B's search
                ' fails as well and both conditions end on defaults.
                If Not ReadAutoLevelCorrect(tmpstrLine, sr, tmpLevelCorrectConditionB, mAutoLevel.EnumLevelCorrectConditionAB.MM_B) Then
                    SetInitialAutoLevelCorrectB(tmpLevelCorrectConditionB)
                End If
                sr.Close()
                sr = Nothing
            Catch
                ' Reached on I/O errors and on values the conversions reject, such as a flag line
                ' CBool cannot parse; the reader is closed before both conditions are reset.
                If Not sr Is Nothing Then
                    sr.Close()
                    sr = Nothing
                End If
                SetInitialAutoLevelCorrectA(tmpLevelCorrectConditionA)
                SetInitialAutoLevelCorrectB(tmpLevelCorrectConditionB)
            End Try
        Else
            SetInitialAutoLevelCorrectA(tmpLevelCorrectConditionA)
            SetInitialAutoLevelCorrectB(tmpLevelCorrectConditionB)
        End If
    End Sub
    ''' <summary>
    ''' Rewrites the whole file at strPath: the fixed title line, the current version from
    ''' mFileSave.NewVersion, then one block per condition. Each block is its header line, the
    ''' title, a separator line and seventeen values in exactly the order ReadAutoLevelCorrect
    ''' consumes them. Errors are shown in a message box and not rethrown, so the caller gets no
    ''' signal that saving failed.
    ''' </summary>
    Public Sub WriteAutoLevelCorrectInitialSetting( _
        ByVal strPath As String, _
        ByVal tmpLevelCorrectConditionA As mAutoLevel.LevelCorrectCondition, _
        ByVal tmpLevelCorrectConditionB As mAutoLevel.LevelCorrectCondition)
        Dim sr As System.IO.StreamWriter
        Dim tmpEncoding As System.Text.Encoding
        sr = Nothing
        Try
            tmpEncoding = cAlbum1.GetPhotomasEncoding(strPath, cAlbum1.EnumFileReadOrSave.MM_FileSave)
            ' False for append means an existing file is replaced, not extended.
            sr = New System.IO.StreamWriter(strPath, False, tmpEncoding)
            '書き込み
            sr.WriteLine("フォトマスターII全自動レベル補正")
            sr.WriteLine(mFileSave.NewVersion)

            'Aパターン
            sr.WriteLine("条件A")
            ' The reader takes the title with mFileOpenNewest.GetstrTextNew and reads the numeric
            ' values immediately after, so the title and this separator together must occupy
            ' exactly what that helper consumes, or every following value shifts by one line.
            sr.WriteLine(tmpLevelCorrectConditionA.strTitle)
            sr.WriteLine("###############")
            sr.WriteLine(tmpLevelCorrectConditionA.ValidMinBrightness.ToString)
            sr.WriteLine(tmpLevelCorrectConditionA.ValidMaxBrightness.ToString)
            sr.WriteLine(tmpLevelCorrectConditionA.UnderHan.ToString)
            sr.WriteLine(tmpLevelCorrectConditionA.OverHan.ToString)
            sr.WriteLine(tmpLevelCorrectConditionA.CurveHan.ToString)
            sr.WriteLine(tmpLevelCorrectConditionA.Areahan.ToString)
            sr.WriteLine(tmpLevelCorrectConditionA.MinBrightLevel.ToString)
            sr.WriteLine(tmpLevelCorrectConditionA.MaxBrightLevel.ToString) 'V1.20から
            sr.WriteLine(tmpLevelCorrectConditionA.SubHantei) 'V1.26から
            sr.WriteLine(tmpLevelCorrectConditionA.GammaValidMinBrightness.ToString) ' V1.60から
            sr.WriteLine(tmpLevelCorrectConditionA.GammaValidMaxBrightness.ToString) ' V1.60から
            sr.WriteLine(tmpLevelCorrectConditionA.GammaHanThreshold.ToString) 'V1.40から
            sr.WriteLine(tmpLevelCorrectConditionA.GammaCorrectMaxvalue.ToString)
            sr.WriteLine(tmpLevelCorrectConditionA.GammaContrastCorrectRatio.ToString) 'V1.60から
            sr.WriteLine(tmpLevelCorrectConditionA.GammaMinCorrectLevel.ToString) ' V1.60から
            sr.WriteLine(tmpLevelCorrectConditionA.FlagDoAutoLevelCorrect.ToString)
            sr.WriteLine(tmpLevelCorrectConditionA.FlagDoGammaCorrect.ToString) 'V1.32から


            'Bパターン
            sr.WriteLine("条件B")
            sr.WriteLine(tmpLevelCorrectConditionB.strTitle)
            sr.WriteLine("###############")
            sr.WriteLine(tmpLevelCorrectConditionB.ValidMinBrightness.ToString)
            sr.WriteLine(tmpLevelCorrectConditionB.ValidMaxBrightness.ToString) 'V1.20から
            sr.WriteLine(tmpLevelCorrectConditionB.UnderHan.ToString)
            sr.WriteLine(tmpLevelCorrectConditionB.OverHan.ToString)
            sr.WriteLine(tmpLevelCorrectConditionB.CurveHan.ToString)
            sr.WriteLine(tmpLevelCorrectConditionB.Areahan.ToString)
            sr.WriteLine(tmpLevelCorrectConditionB.MinBrightLevel.ToString) 'V1.20から
            sr.WriteLine(tmpLevelCorrectConditionB.MaxBrightLevel.ToString) 'V1.20から
            sr.WriteLine(tmpLevelCorrectConditionB.SubHantei) 'V1.26から
            sr.WriteLine(tmpLevelCorrectConditionB.GammaValidMinBrightness.ToString) 'V1.60から
            sr.WriteLine(tmpLevelCorrectConditionB.GammaValidMaxBrightness.ToString) 'V1.60から
            sr.WriteLine(tmpLevelCorrectConditionB.GammaHanThreshold.ToString) 'V1.40から
            sr.WriteLine(tmpLevelCorrectConditionB.GammaCorrectMaxvalue.ToString)
            sr.WriteLine(tmpLevelCorrectConditionB.GammaContrastCorrectRatio.ToString) 'V1.60から
            sr.WriteLine(tmpLevelCorrectConditionB.GammaMinCorrectLevel.ToString) 'V1.60から
            sr.WriteLine(tmpLevelCorrectConditionB.FlagDoAutoLevelCorrect.ToString) 'V1.45から
            sr.WriteLine(tmpLevelCorrectConditionB.FlagDoGammaCorrect.ToString) 'V1.32から

            sr.Close()
            sr = Nothing
        Catch ex As Exception
            If Not sr Is Nothing Then
                sr.Close()
                sr = Nothing
            End If
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the reader just past the header for the requested condition and fills the condition
    ''' from the lines that follow. Returns False, leaving the condition untouched, when the header
    ''' is absent. A value line that cannot be converted raises to the caller instead of returning
    ''' False, which is how AutoLevelCorrectInitialSetting ends up resetting both conditions.
    ''' </summary>
    Public Function ReadAutoLevelCorrect(VerName As String, _
                                         sr As System.IO.StreamReader, _
                                         ByRef tmpLevelCorrectCondition As mAutoLevel.LevelCorrectCondition, _
                                         tmpLevelCorrectConditionAB As mAutoLevel.EnumLevelCorrectConditionAB) As Boolean
        Dim strHeader As String

        If tmpLevelCorrectConditionAB = mAutoLevel.EnumLevelCorrectConditionAB.MM_A Then
            strHeader = "条件A"
        Else
            strHeader = "条件B"
        End If

        If SeekLevelCorrectConditionHeader(strHeader, sr) = False Then
            Return False
        End If

        tmpLevelCorrectCondition.strTitle = mFileOpenNewest.GetstrTextNew(sr)
        ' Val reads the leading numeric part of the text and gives 0 when there is none, so "250"
        ' yields 250, "12abc" yields 12 and an empty line yields 0, all without raising.
        tmpLevelCorrectCondition.ValidMinBrightness = Val(sr.ReadLine)
        tmpLevelCorrectCondition.ValidMaxBrightness = Val(sr.ReadLine)
        tmpLevelCorrectCondition.UnderHan = Val(sr.ReadLine)
        tmpLevelCorrectCondition.OverHan = Val(sr.ReadLine)
        tmpLevelCorrectCondition.CurveHan = Val(sr.ReadLine)
        tmpLevelCorrectCondition.Areahan = Val(sr.ReadLine)
        tmpLevelCorrectCondition.MinBrightLevel = Val(sr.ReadLine)
        tmpLevelCorrectCondition.MaxBrightLevel = Val(sr.ReadLine) 'V1.20から
        tmpLevelCorrectCondition.SubHantei = Val(sr.ReadLine) 'V1.26から
        tmpLevelCorrectCondition.GammaValidMinBrightness = Val(sr.ReadLine) ' V1.60から
        tmpLevelCorrectCondition.GammaValidMaxBrightness = Val(sr.ReadLine) ' V1.60から
        tmpLevelCorrectCondition.GammaHanThreshold = Val(sr.ReadLine) 'V1.40から
        tmpLevelCorrectCondition.GammaCorrectMaxvalue = Val(sr.ReadLine)
        tmpLevelCorrectCondition.GammaContrastCorrectRatio = Val(sr.ReadLine) 'V1.60から
        tmpLevelCorrectCondition.GammaMinCorrectLevel = Val(sr.ReadLine) 'V1.60から
        ' The two flags use CBool, which accepts the True/False text the writer produces but
        ' raises on text it cannot read, unlike the Val lines above.
        tmpLevelCorrectCondition.FlagDoAutoLevelCorrect = CBool(sr.ReadLine)
        tmpLevelCorrectCondition.FlagDoGammaCorrect = CBool(sr.ReadLine) 'V1.32から

        Return True
    End Function

    ''' <summary>
    ''' Reads forward one line at a time until a line equals the header exactly under the =
    ''' operator; the matching line is consumed, so the next ReadLine returns the first line after
    ''' it. When Peek reports -1 the stream is exhausted and False is returned, leaving the reader
    ''' at the end.
    ''' </summary>
    Private Function SeekLevelCorrectConditionHeader(strHeader As String, _
                                                     sr As System.IO.StreamReader) As Boolean
        Dim LineData As String

        While sr.Peek > -1
            LineData = sr.ReadLine
            If LineData = strHeader Then
                Return True
            End If
        End While

        Return False

    End Function

    ''' <summary>
    ''' Resets condition A to the built-in values. PeakCutValue is set here but is neither written
    ''' nor read by the file routines in this module, so this is where its value comes from.
    ''' </summary>
    Public Sub SetInitialAutoLevelCorrectA(ByRef tmpLevelCorrectConditionA As mAutoLevel.LevelCorrectCondition)
        'Aパターン
        tmpLevelCorrectConditionA.strTitle = "黒つぶれ(白とび)度が大きな写真のみ補正し、軽微なものは補正しない【推奨】"
        tmpLevelCorrectConditionA.PeakCutValue = 1000000
        tmpLevelCorrectConditionA.ValidMinBrightness = 4
        tmpLevelCorrectConditionA.ValidMaxBrightness = 250
        tmpLevelCorrectConditionA.UnderHan = 4
        tmpLevelCorrectConditionA.OverHan = 3
        tmpLevelCorrectConditionA.CurveHan = 5
        tmpLevelCorrectConditionA.Areahan = 6
        tmpLevelCorrectConditionA.MinBrightLevel = 40
        tmpLevelCorrectConditionA.MaxBrightLevel = 180 'V1.20から
        tmpLevelCorrectConditionA.SubHantei = mAutoLevel.EnumSubHantei.MM_RealValue 'V1.26から
        tmpLevelCorrectConditionA.GammaValidMinBrightness = 10 ' V1.60
        tmpLevelCorrectConditionA.GammaValidMaxBrightness = 190 ' V1.60
        tmpLevelCorrectConditionA.GammaHanThreshold = 0.4 'V1.40
        tmpLevelCorrectConditionA.GammaCorrectMaxvalue = 50
        tmpLevelCorrectConditionA.GammaContrastCorrectRatio = 1.6 ' V1.60
        tmpLevelCorrectConditionA.GammaMinCorrectLevel = 10 ' V1.60
        tmpLevelCorrectConditionA.FlagDoAutoLevelCorrect = True
        tmpLevelCorrectConditionA.FlagDoGammaCorrect = True 'V1.32から

    End Sub
    ''' <summary>
    ''' Resets condition B; every value equals condition A's default and only strTitle differs.
    ''' </summary>
    Public Sub SetInitialAutoLevelCorrectB(ByRef tmpLevelCorrectConditionB As mAutoLevel.LevelCorrectCondition)
        'Bパターン
        tmpLevelCorrectConditionB.strTitle = "黒つぶれ(白とび)度が軽微な写真も補正し、少しでも画質を良くする"
        tmpLevelCorrectConditionB.PeakCutValue = 1000000
        tmpLevelCorrectConditionB.ValidMinBrightness = 4
        tmpLevelCorrectConditionB.ValidMaxBrightness = 250  'V1.20から
        tmpLevelCorrectConditionB.UnderHan = 4
        tmpLevelCorrectConditionB.OverHan = 3
        tmpLevelCorrectConditionB.CurveHan = 5
        tmpLevelCorrectConditionB.Areahan = 6
        tmpLevelCorrectConditionB.MinBrightLevel = 40  'V1.20から
        tmpLevelCorrectConditionB.MaxBrightLevel = 180  'V1.20から
        tmpLevelCorrectConditionB.SubHantei = mAutoLevel.EnumSubHantei.MM_RealValue 'V1.26から
        tmpLevelCorrectConditionB.GammaValidMinBrightness = 10 'V1.60から
        tmpLevelCorrectConditionB.GammaValidMaxBrightness = 190 'V1.60から
        tmpLevelCorrectConditionB.GammaHanThreshold = 0.4 'V1.40から
        tmpLevelCorrectConditionB.GammaCorrectMaxvalue = 50
        tmpLevelCorrectConditionB.GammaContrastCorrectRatio = 1.6 ' V1.60から
        tmpLevelCorrectConditionB.GammaMinCorrectLevel = 10 ' V1.60から
        tmpLevelCorrectConditionB.FlagDoAutoLevelCorrect = True  'V1.45から
        tmpLevelCorrectConditionB.FlagDoGammaCorrect = True 'V1.32から
    End Sub


#End Region


#Region "InitialInfo.ini"
    ''' <summary>
    ''' Reads the per-layout initial info file into a new array shaped like cPublicVar.tmStyle.
    ''' Returns False when the file is missing or something fails outside a single entry. An error
    ''' inside one entry only marks that entry as not set, and reading continues with the next.
    ''' </summary>
    Public Function ReadInitialInfo(ByRef tmInitialInfo(,,) As cPublicVar.InitialInfo) As Boolean
        Dim sr As System.IO.StreamReader = Nothing
        Dim strPath As String
        Dim VerName As String
        Dim ubP As Integer
        Dim ubQ As Integer
        Dim ubR As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Try
            strPath = cDrawPicture.GetSettingFileFolderPath() & cPublicVar.m_strPathSeparatorChar & "InitialInfo.ini"
            If My.Computer.FileSystem.FileExists(strPath) = False Then
                Return False
            End If
            ubP = cDrawPicture.GetUbound(cPublicVar.tmStyle, 0)
            ubQ = cDrawPicture.GetUbound(cPublicVar.tmStyle, 1)
            ubR = cDrawPicture.GetUbound(cPublicVar.tmStyle, 2)
            ' ReDim without Preserve discards whatever array the caller passed. Bounds are taken
            ' from tmStyle so indices match one to one when ReadAndSetInitialInfo copies entries
            ' across.
            ReDim tmInitialInfo(ubP, ubQ, ubR)
            sr = New System.IO.StreamReader(strPath, cAlbum1.GetPhotomasEncoding(strPath, cAlbum1.EnumFileReadOrSave.MM_FileRead))
            ' The first line holds the version name; it is read only to move past it.
            VerName = sr.ReadLine()
            ' Entries are stored with the first index outermost, then the third, then the second.
            ' With the 4×6×10 shape the layout loops in this module use, the file order is
            ' (0,0,0), (0,1,0) … (0,5,0), then (0,0,1), and so on. Each entry is eleven lines.
            For i = 0 To cDrawPicture.GetUbound(tmInitialInfo, 0)
                For k = 0 To cDrawPicture.GetUbound(tmInitialInfo, 2)
                    For j = 0 To cDrawPicture.GetUbound(tmInitialInfo, 1)
                        Try
                            With tmInitialInfo(i, j, k)
                                .tmFlagSettingDone = CBool(sr.ReadLine)
                                .tmTitleShowSelect = Val(sr.ReadLine())
                                .tmCommentShowSelect = Val(sr.ReadLine)
                                .tmFileExtention = Val(sr.ReadLine)
                                .tmPictureDateFormat = Val(sr.ReadLine)
                                .tmFlagDatePrefix = CBool(sr.ReadLine)
                                .tmstrDatePrefix = sr.ReadLine()
                                .tmstrPicNumFormatLeft = sr.ReadLine()
                                .tmstrPicNumFormatRight = sr.ReadLine()
                                .tmPicStartNum = Val(sr.ReadLine)
                                .tmPicNumFormat = Val(sr.ReadLine)
                                ' Out-of-range selectors are reset here, before
                                ' ReadAndSetInitialInfo copies the values into tmStyle.
                                CheckInitialInfo(tmInitialInfo(i, j, k))
                            End With
                        Catch
                            ' Only this entry is marked as not set. Lines it had not read yet
                            ' remain in the stream, so the next entry starts wherever this one
                            ' stopped.
                            tmInitialInfo(i, j, k).tmFlagSettingDone = False
                        End Try
                    Next
                Next

            Next
            sr.Close()
            sr = Nothing

            Return True
        Catch
            If Not sr Is Nothing Then
                sr.Close()
                sr = Nothing
            End If
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Replaces out-of-range selectors with 0: tmTitleShowSelect above 3, tmFileExtention outside 0
    ''' to 1, tmPictureDateFormat outside 0 to 5 and tmPicNumFormat outside 0 to 3. For example, a
    ''' date format of 7 becomes 0 while 5 is kept. tmTitleShowSelect is checked only against its
    ''' upper limit.
    ''' </summary>
    Public Sub CheckInitialInfo(ByRef tmInitialInfo As cPublicVar.InitialInfo)
        With tmInitialInfo
            If .tmTitleShowSelect > 3 Then .tmTitleShowSelect = 0
            If .tmFileExtention < 0 Or 1 < .tmFileExtention Then .tmFileExtention = 0
            If .tmPictureDateFormat < 0 Or 5 < .tmPictureDateFormat Then .tmPictureDateFormat = 0
            If .tmPicNumFormat < 0 Or 3 < .tmPicNumFormat Then .tmPicNumFormat = 0
        End With
    End Sub
    ''' <summary>
    ''' Loads the initial info file and copies each entry whose tmFlagSettingDone is True into the
    ''' matching cPublicVar.tmStyle entry, field by field. Entries that were not set or failed to
    ''' parse leave tmStyle as it was. Returns False, with tmStyle untouched, when the file could
    ''' not be read.
    ''' </summary>
    Public Function ReadAndSetInitialInfo() As Boolean
        Dim tmInitialInfo(,,) As cPublicVar.InitialInfo = Nothing
        If ReadInitialInfo(tmInitialInfo) = False Then
            Return False
        End If
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim ubP As Integer
        Dim ubQ As Integer
        Dim ubR As Integer
        ubP = cDrawPicture.GetUbound(cPublicVar.tmStyle, 0)
        ubQ = cDrawPicture.GetUbound(cPublicVar.tmStyle, 1)
        ubR = cDrawPicture.GetUbound(cPublicVar.tmStyle, 2)
        For i = 0 To cDrawPicture.GetUbound(cPublicVar.tmStyle, 0)
            For k = 0 To cDrawPicture.GetUbound(cPublicVar.tmStyle, 2)
                For j = 0 To cDrawPicture.GetUbound(cPublicVar.tmStyle, 1)
                    ' The flag is True only for entries whose eleven lines all converted;
                    ' ReadInitialInfo clears it for entries that raised.
                    If tmInitialInfo(i, j, k).tmFlagSettingDone Then
                        cPublicVar.tmStyle(i, j, k).tmTitleShowSelect = tmInitialInfo(i, j, k).tmTitleShowSelect
                        cPublicVar.tmStyle(i, j, k).tmCommentShowSelect = tmInitialInfo(i, j, k).tmCommentShowSelect
                        cPublicVar.tmStyle(i, j, k).tmFileExtention = tmInitialInfo(i, j, k).tmFileExtention
                        cPublicVar.tmStyle(i, j, k).tmPictureDateFormat = tmInitialInfo(i, j, k).tmPictureDateFormat
                        cPublicVar.tmStyle(i, j, k).tmFlagDatePrefix = tmInitialInfo(i, j, k).tmFlagDatePrefix
                        cPublicVar.tmStyle(i, j, k).tmstrDatePrefix = tmInitialInfo(i, j, k).tmstrDatePrefix
                        cPublicVar.tmStyle(i, j, k).tmstrPicNumFormatLeft = tmInitialInfo(i, j, k).tmstrPicNumFormatLeft
                        cPublicVar.tmStyle(i, j, k).tmstrPicNumFormatRight = tmInitialInfo(i, j, k).tmstrPicNumFormatRight
                        cPublicVar.tmStyle(i, j, k).tmPicStartNum = tmInitialInfo(i, j, k).tmPicStartNum
                        cPublicVar.tmStyle(i, j, k).tmPicNumFormat = tmInitialInfo(i, j, k).tmPicNumFormat
                    End If
                Next
            Next
        Next
        Return True
    End Function
#End Region


    ''' <summary>
    ''' Seeds three layout fields for every style entry: first index 0 to 3, third index 0 to 9 and
    ''' second 0 to 5, 240 entries in all. Do…Loop Until runs the body before testing, so index 0 is
    ''' always visited and each loop stops after its last value 3, 9 or 5.
    ''' </summary>
    Sub PresetLayoutSettingItem()
        Dim P As Integer
        Dim Q As Integer
        Dim R As Integer
        P = 0
        Do
            R = 0
            Do
                Q = 0
                Do
                    cPublicVar.tmStyle(P, Q, R).tmKeisenStyle2 = 0
                    Q = Q + 1
                Loop Until Q > 5
                R = R + 1
            Loop Until R > 9
            P = P + 1
        Loop Until P > 3
        ' ReadLayout reads tmKeisenStyle2 and tmTitleAutoSize inside Try blocks whose Catch does
        ' nothing, so when a file ends before those blocks, these seeded values are the ones that
        ' remain, provided this ran first.
        P = 0
        Do
            R = 0
            Do
                Q = 0
                Do
                    cPublicVar.tmStyle(P, Q, R).tmTitleAutoSize = True
                    cPublicVar.tmStyle(P, Q, R).tmHeaderAutoSize = False
                    cPublicVar.tmStyle(P, Q, R).tmFooterAutoSize = False
                    Q = Q + 1
                Loop Until Q > 5
                R = R + 1
            Loop Until R > 9
            P = P + 1
        Loop Until P > 3

    End Sub
    ''' <summary>
    ''' Writes the options one per line in the fixed order ReadOptionFile replays. Booleans become
    ''' True or False through ToString and enumerations are written as numbers. Everything from
    ''' FlagDeviceChange on is newer: this writer always includes those lines, while the reader only
    ''' expects them when the file's version name passes the matching threshold.
    ''' </summary>
    Public Sub WriteOptionFile(sw As System.IO.StreamWriter, tmpOptionInfo As OptionInfo)
        sw.WriteLine(tmpOptionInfo.emFlagBMP.ToString)
        sw.WriteLine(tmpOptionInfo.emFlagJPEG.ToString)
        sw.WriteLine(tmpOptionInfo.emFlagGIF.ToString)
        sw.WriteLine(tmpOptionInfo.emFlagPNG.ToString)
        sw.WriteLine(tmpOptionInfo.emFlagTIFF.ToString)
        sw.WriteLine(tmpOptionInfo.emFlagShowFolder.ToString)
        ' Enumerations are cast to Integer first so the line holds a number that Val can read
        ' back; ToString on an enumeration gives the member name, which Val would turn into 0.
        sw.WriteLine(CInt(tmpOptionInfo.emOrgLayoutType).ToString)
        sw.WriteLine(tmpOptionInfo.emFlagLastLayoutType.ToString)
        sw.WriteLine(CInt(tmpOptionInfo.emOrgFlagMode).ToString)
        sw.WriteLine(tmpOptionInfo.emFlagLastAlbumMode.ToString)
        sw.WriteLine(tmpOptionInfo.emFlagUseCatalog.ToString)
        sw.WriteLine(tmpOptionInfo.FlagPrintQualitySave.ToString)
        sw.WriteLine(CInt(tmpOptionInfo.emOrgSortMethodType).ToString)
        sw.WriteLine(tmpOptionInfo.emOrgFlagSortOrder.ToString)
        sw.WriteLine(tmpOptionInfo.emFlagBootCheckUpDate.ToString)
        sw.WriteLine(CInt(tmpOptionInfo.emOrgThumbNailMode).ToString)
        sw.WriteLine(tmpOptionInfo.emFlagLastThumbNailMode.ToString)
        sw.WriteLine(tmpOptionInfo.emFlagSaveExif.ToString)
        sw.WriteLine(tmpOptionInfo.emFlagSaveExifThumbnail.ToString)
        sw.WriteLine(tmpOptionInfo.emFlagPageSlideBarShow.ToString)
        sw.WriteLine(tmpOptionInfo.emFlagDoExploreLikeSort.ToString)
        sw.WriteLine(CInt(tmpOptionInfo.emSubSampling).ToString)
        sw.WriteLine(tmpOptionInfo.SaveQuality.ToString)
        sw.WriteLine(CInt(tmpOptionInfo.emPicMovePos).ToString)
        sw.WriteLine(tmpOptionInfo.emFlagUseExifPic.ToString)
        sw.WriteLine(tmpOptionInfo.emFlagLastThumbNailSize.ToString)
        sw.WriteLine(tmpOptionInfo.emExcelSaveAlphaBlendAdjust.ToString)
        sw.WriteLine(tmpOptionInfo.emPDFPrinterAlphaBlendAdjust.ToString)
        sw.WriteLine(tmpOptionInfo.emPaperPrinterAlphaBlendAdjust.ToString)
        sw.WriteLine(tmpOptionInfo.emFlagThumbNailAutoRotation.ToString)
        sw.WriteLine(CInt(tmpOptionInfo.emImageViewWheel).ToString)
        sw.WriteLine(CInt(tmpOptionInfo.emImageViewCtrlWheel).ToString)
        sw.WriteLine(CInt(tmpOptionInfo.emThumbNailWheel).ToString)
        sw.WriteLine(CInt(tmpOptionInfo.emCommentInfoWheel).ToString)
        sw.WriteLine(CInt(tmpOptionInfo.emCommentInfoCtrlWheel).ToString)
        sw.WriteLine(CInt(tmpOptionInfo.emAlbumWheel).ToString)
        sw.WriteLine(CInt(tmpOptionInfo.emAlbumCtrlWheel).ToString)
        sw.WriteLine(CInt(tmpOptionInfo.emAlbumShiftWheel).ToString)
        sw.WriteLine(tmpOptionInfo.emThumbnailScrollRows.ToString)
        sw.WriteLine(tmpOptionInfo.emFlagPicScaleWheelDirection.ToString)
        sw.WriteLine(tmpOptionInfo.emFlagPageMoveWheelDirection.ToString)

        sw.WriteLine(tmpOptionInfo.FlagDeviceChange.ToString)
        sw.WriteLine(tmpOptionInfo.FlagExcelSaveAsJPEG.ToString)
        sw.WriteLine(tmpOptionInfo.ExcelManualCorrect.ToString)
        sw.WriteLine(tmpOptionInfo.emJPEGProgressive.ToString)
        sw.WriteLine(tmpOptionInfo.emFlagExcelLineDuplicate.ToString)
        sw.WriteLine(tmpOptionInfo.emFlagEnLargeText.ToString)

        sw.WriteLine(tmpOptionInfo.emFlagFileNameWithExtention.ToString)
    End Sub

    ''' <summary>
    ''' Reads options in the order WriteOptionFile writes them. The first 41 values are required,
    ''' and a line CBool cannot parse raises to the caller. Later values are read only when
    ''' mFileSave.IsVersionNameOver accepts VerName against the listed threshold; otherwise they get
    ''' fixed defaults or the current cPublicVar values.
    ''' </summary>
    Public Sub ReadOptionFile(VerName As String, sr As System.IO.StreamReader, ByRef tmpOptionInfo As OptionInfo)

        tmpOptionInfo.emFlagBMP = CBool(sr.ReadLine())
        tmpOptionInfo.emFlagJPEG = CBool(sr.ReadLine())
        tmpOptionInfo.emFlagGIF = CBool(sr.ReadLine())
        tmpOptionInfo.emFlagPNG = CBool(sr.ReadLine())
        tmpOptionInfo.emFlagTIFF = CBool(sr.ReadLine())
        tmpOptionInfo.emFlagShowFolder = CBool(sr.ReadLine())
        tmpOptionInfo.emOrgLayoutType = Val(sr.ReadLine())
        tmpOptionInfo.emFlagLastLayoutType = CBool(sr.ReadLine())
        tmpOptionInfo.emOrgFlagMode = Val(sr.ReadLine())
        tmpOptionInfo.emFlagLastAlbumMode = CBool(sr.ReadLine())
        tmpOptionInfo.emFlagUseCatalog = CBool(sr.ReadLine())
        tmpOptionInfo.FlagPrintQualitySave = CBool(sr.ReadLine())
        tmpOptionInfo.emOrgSortMethodType = Val(sr.ReadLine())
        tmpOptionInfo.emOrgFlagSortOrder = CBool(sr.ReadLine())
        tmpOptionInfo.emFlagBootCheckUpDate = CBool(sr.ReadLine())
        tmpOptionInfo.emOrgThumbNailMode = Val(sr.ReadLine())
        tmpOptionInfo.emFlagLastThumbNailMode = CBool(sr.ReadLine())
        tmpOptionInfo.emFlagSaveExif = CBool(sr.ReadLine())
        tmpOptionInfo.emFlagSaveExifThumbnail = CBool(sr.ReadLine())
        tmpOptionInfo.emFlagPageSlideBarShow = CBool(sr.ReadLine())
        tmpOptionInfo.emFlagDoExploreLikeSort = CBool(sr.ReadLine())
        tmpOptionInfo.emSubSampling = Val(sr.ReadLine())
        tmpOptionInfo.SaveQuality = Val(sr.ReadLine)
        tmpOptionInfo.emPicMovePos = Val(sr.ReadLine())
        tmpOptionInfo.emFlagUseExifPic = CBool(sr.ReadLine())
        tmpOptionInfo.emFlagLastThumbNailSize = CBool(sr.ReadLine())
        tmpOptionInfo.emExcelSaveAlphaBlendAdjust = Val(sr.ReadLine())
        tmpOptionInfo.emPDFPrinterAlphaBlendAdjust = Val(sr.ReadLine())
        tmpOptionInfo.emPaperPrinterAlphaBlendAdjust = Val(sr.ReadLine())
        tmpOptionInfo.emFlagThumbNailAutoRotation = CBool(sr.ReadLine())
        tmpOptionInfo.emImageViewWheel = Val(sr.ReadLine())
        tmpOptionInfo.emImageViewCtrlWheel = Val(sr.ReadLine())
        tmpOptionInfo.emThumbNailWheel = Val(sr.ReadLine())
        tmpOptionInfo.emCommentInfoWheel = Val(sr.ReadLine())
        tmpOptionInfo.emCommentInfoCtrlWheel = Val(sr.ReadLine())
        tmpOptionInfo.emAlbumWheel = Val(sr.ReadLine())
        tmpOptionInfo.emAlbumCtrlWheel = Val(sr.ReadLine())
        tmpOptionInfo.emAlbumShiftWheel = Val(sr.ReadLine())
        tmpOptionInfo.emThumbnailScrollRows = Val(sr.ReadLine())
        tmpOptionInfo.emFlagPicScaleWheelDirection = CBool(sr.ReadLine())
        tmpOptionInfo.emFlagPageMoveWheelDirection = CBool(sr.ReadLine)


        ' For files before this threshold the three fields are copied from the current cPublicVar
        ' settings rather than from constants, so the loaded options repeat whatever those
        ' settings hold at this moment.
        If mFileSave.IsVersionNameOver(VerName, "ProVer3.05.11", String.Empty) Then
            tmpOptionInfo.FlagDeviceChange = CBool(sr.ReadLine())
            tmpOptionInfo.FlagExcelSaveAsJPEG = CBool(sr.ReadLine())
            tmpOptionInfo.ExcelManualCorrect = Val(sr.ReadLine)
        Else
            tmpOptionInfo.FlagDeviceChange = cPublicVar.m_FlagDeviceChange
            tmpOptionInfo.FlagExcelSaveAsJPEG = cPublicVar.m_FlagExcelSaveAsJPEG
            tmpOptionInfo.ExcelManualCorrect = cPublicVar.m_ExcelManualCorrect
        End If
        ' From here each newer field group sits in its own Try, so a file whose version claims a
        ' field but ends early still loads, with the default taking the missing value.
        ' emJPEGProgressive and emFlagExcelLineDuplicate share one Try, so a failure on the second
        ' also resets the first to its default.
        Try
            If mFileSave.IsVersionNameOver(VerName, "ProVer3.05.13", String.Empty) Then
                tmpOptionInfo.emJPEGProgressive = Val(sr.ReadLine)
            Else
                tmpOptionInfo.emJPEGProgressive = 0
            End If
            If mFileSave.IsVersionNameOver(VerName, "ProVer3.06.25", String.Empty) Then
                tmpOptionInfo.emFlagExcelLineDuplicate = CBool(sr.ReadLine)
            Else
                tmpOptionInfo.emFlagExcelLineDuplicate = True
            End If
        Catch
            tmpOptionInfo.emJPEGProgressive = 0
            tmpOptionInfo.emFlagExcelLineDuplicate = True
        End Try
        Try
            ' emFlagEnLargeText and emFlagFileNameWithExtention use the same threshold but
            ' separate Try blocks, so one can load while the other falls back.
            If mFileSave.IsVersionNameOver(VerName, "ProVer3.06.27", String.Empty) Then
                tmpOptionInfo.emFlagEnLargeText = CBool(sr.ReadLine)
            Else
                tmpOptionInfo.emFlagEnLargeText = True
            End If
        Catch
            tmpOptionInfo.emFlagEnLargeText = True
        End Try
        Try
            If mFileSave.IsVersionNameOver(VerName, "ProVer3.06.27", String.Empty) Then
                tmpOptionInfo.emFlagFileNameWithExtention = CBool(sr.ReadLine)
            Else
                tmpOptionInfo.emFlagFileNameWithExtention = False
            End If
        Catch
            tmpOptionInfo.emFlagFileNameWithExtention = False
        End Try


    End Sub

    ''' <summary>
    ''' Cover page settings as WriteCover receives them. Arrays are written in full using their
    ''' upper bounds, and the two candidate lists are written count first so ReadCover can size its
    ''' arrays before reading the texts.
    ''' </summary>
    Public Structure CoverInfo
        Public CoverTitleIndex As Integer
        Public FlagCoverShowCheck() As Boolean
        Public CoverItemIndex() As Integer
        Public CoverContents() As String
        Public emCoverTitleCandidates() As String
        Public emCoverItemCandidates() As String
        Public emTitleIndex As Integer
        Public emItemIndex() As Integer
        Public OuterlineIndex As Integer
        Public OuterlineBoldIndex As Integer
        Public TitleFontNameIndex As Integer
        Public TitleFontSizeIndex As Integer
        Public TitleFontBoldIndex As Integer
        Public TitleUnderlineIndex As Integer
        Public ItemFontNameIndex As Integer
        Public ItemFontSizeIndex As Integer
        Public ItemFontBoldIndex As Integer
        Public ItemAlignIndex As Integer
        Public ItemWidthIndex As Integer
        Public ItemUnderlineIndex As Integer
        Public ContentsFontNameIndex As Integer
        Public ContentsFontSizeIndex As Integer
        Public ContentsFontBoldIndex As Integer
        Public ContentsAlignIndex As Integer
        Public ContentsWidthIndex As Integer
        Public ContentsUnderlineIndex As Integer
    End Structure

    ''' <summary>
    ''' Option values exchanged by WriteOptionFile and ReadOptionFile. The order of fields here does
    ''' not matter; only the order of the write and read calls does. emFlagBMP is declared as
    ''' Object, so the Boolean CBool produces is stored boxed and written back with ToString.
    ''' </summary>
    Public Structure OptionInfo
        Public emFlagBMP As Object
        Public emFlagJPEG As Boolean
        Public emFlagGIF As Boolean
        Public emFlagPNG As Boolean
        Public emFlagTIFF As Boolean
        Public emFlagShowFolder As Boolean
        Public emFlagLastLayoutType As Boolean
        Public emOrgLayoutType As cPublicVar.LayoutPage
        Public emFlagLastAlbumMode As Boolean
        Public emOrgFlagMode As cPublicVar.AlbumModeSelection
        Public emFlagUseCatalog As Boolean
        Public emOrgSortMethodType As cPublicVar.EnumSortMethod
        Public emOrgFlagSortOrder As Boolean
        Public emFlagBootCheckUpDate As Boolean
        Public emOrgThumbNailMode As cPublicVar.EnumThumbNailMode
        Public emFlagLastThumbNailMode As Boolean
        Public emFlagSaveExif As Boolean
        Public emFlagSaveExifThumbnail As Boolean
        Public emFlagPageSlideBarShow As Boolean
        Public emFlagDoExploreLikeSort As Boolean
        Public emSubSampling As cPublicVar.EnumSubSampling
        Public emPicMovePos As cPublicVar.EnumPicMovePos
        Public emFlagUseExifPic As Boolean
        Public emFlagLastThumbNailSize As Boolean
        Public emExcelSaveAlphaBlendAdjust As Single
        Public emPDFPrinterAlphaBlendAdjust As Single
        Public emPaperPrinterAlphaBlendAdjust As Single
        Public emFlagThumbNailAutoRotation As Boolean
        Public emImageViewWheel As cPublicVar.EnumWheelKind
        Public emImageViewCtrlWheel As cPublicVar.EnumWheelKind
        Public emThumbNailWheel As cPublicVar.EnumWheelKind
        Public emCommentInfoWheel As cPublicVar.EnumWheelKind
        Public emCommentInfoCtrlWheel As cPublicVar.EnumWheelKind
        Public emAlbumWheel As cPublicVar.EnumWheelKind
        Public emAlbumCtrlWheel As cPublicVar.EnumWheelKind
        Public emAlbumShiftWheel As cPublicVar.EnumWheelKind
        Public emThumbnailScrollRows As Integer
        Public emFlagPicScaleWheelDirection As Boolean
        Public emFlagPageMoveWheelDirection As Boolean
        Public SaveQuality As Integer
        Public FlagPrintQualitySave As Boolean
        Public FlagDeviceChange As Boolean '(V3.05.11以降)
        Public FlagExcelSaveAsJPEG As Boolean '(V3.05.11以降)
        Public ExcelManualCorrect As Single '(V3.05.11以降)
        Public emJPEGProgressive As Integer '(V3.05.13以降)
        Public emFlagExcelLineDuplicate As Boolean '(V3.06.25以降)
        Public emFlagEnLargeText As Boolean '(V3.06.27以降)
        Public emFlagFileNameWithExtention As Boolean '(V3.06.27以降)
    End Structure

    ''' <summary>
    ''' Writes the selected style index, then each style: its name, seven rows of a design line plus
    ''' two list texts each followed by a separator, then 22 board and font values. The row item
    ''' list comes last, one entry per line. Rows 0 to 6 are hard-coded, so tmRowDesign and both
    ''' list arrays must have an upper bound of at least 6.
    ''' </summary>
    Public Sub WriteBKBoardStyle(sw As System.IO.StreamWriter, tmpBKBoardStyleIndex As Integer, tmpBKBoardStyleInfo() As mBKBoard.BKBoardStyleInfo, tmpRowItemList() As String)
        Dim i As Integer
        Dim j As Integer

        With sw
            .WriteLine(tmpBKBoardStyleIndex.ToString)
            For i = 0 To cDrawPicture.GetUbound(tmpBKBoardStyleInfo, 0)
                .WriteLine(tmpBKBoardStyleInfo(i).tmStyleName)
                For j = 0 To 6
                    .WriteLine(tmpBKBoardStyleInfo(i).tmRowDesign(j))
                    .WriteLine(tmpBKBoardStyleInfo(i).tmRowItem1ListString(j))
                    .WriteLine("###############")
                    .WriteLine(tmpBKBoardStyleInfo(i).tmRowItem2ListString(j))
                    .WriteLine("###############")
                Next
                .WriteLine(tmpBKBoardStyleInfo(i).tmBKBoardStyle.tmRatioIndex.ToString)
                .WriteLine(tmpBKBoardStyleInfo(i).tmBKBoardStyle.tmBackColorIndex.ToString)
                .WriteLine(tmpBKBoardStyleInfo(i).tmBKBoardStyle.tmLineColorIndex.ToString)
                .WriteLine(tmpBKBoardStyleInfo(i).tmBKBoardStyle.tmOuterLineWeightIndex.ToString)
                .WriteLine(tmpBKBoardStyleInfo(i).tmBKBoardStyle.tmInnerLineWeightIndex.ToString)
                .WriteLine(tmpBKBoardStyleInfo(i).tmBKBoardStyle.tmAddShade.ToString)
                .WriteLine(CInt(tmpBKBoardStyleInfo(i).tmBKBoardStyle.tmShadeLocationIndex).ToString)
                .WriteLine(tmpBKBoardStyleInfo(i).tmBKBoardStyle.tmWidthIndex.ToString)
                .WriteLine(CInt(tmpBKBoardStyleInfo(i).tmBKBoardStyle.tmLocationIndex).ToString)
                .WriteLine(tmpBKBoardStyleInfo(i).tmBKBoardStyle.tmLocationOffset.ToString)
                .WriteLine(tmpBKBoardStyleInfo(i).tmRowItemFont.tmFontName.ToString)
                .WriteLine(tmpBKBoardStyleInfo(i).tmRowItemFont.tmFontBold.ToString)
                .WriteLine(tmpBKBoardStyleInfo(i).tmRowItemFont.tmFontSizeIndex.ToString)
                .WriteLine(tmpBKBoardStyleInfo(i).tmRowItemFont.tmFontColorIndex.ToString)
                .WriteLine(CInt(tmpBKBoardStyleInfo(i).tmRowItemFont.tmBKItemAlignH).ToString)
                .WriteLine(tmpBKBoardStyleInfo(i).tmRowItemFont.tmItem1Adjust.ToString)
                .WriteLine(tmpBKBoardStyleInfo(i).tmRowItemFont.tmItem2Adjust.ToString)
                .WriteLine(tmpBKBoardStyleInfo(i).tmRowContentFont.tmFontName.ToString)
                .WriteLine(tmpBKBoardStyleInfo(i).tmRowContentFont.tmFontBold.ToString)
                .WriteLine(tmpBKBoardStyleInfo(i).tmRowContentFont.tmFontSizeIndex.ToString)
                .WriteLine(tmpBKBoardStyleInfo(i).tmRowContentFont.tmFontColorIndex.ToString)
                .WriteLine(CInt(tmpBKBoardStyleInfo(i).tmRowContentFont.tmBKContentAlignH).ToString)
            Next

            ' The row item list has no count line, so its length is not in the file;
            ' ReadBKBoardStyle reads as many lines as the array it is handed can hold.
            For i = 0 To cDrawPicture.GetUbound(tmpRowItemList, 0)
                .WriteLine(tmpRowItemList(i))
            Next
        End With

    End Sub

    ''' <summary>
    ''' Parses board styles from the shared cDrawPicture.m_strData buffer, starting at index k, in
    ''' the writer's order. The caller sizes tmpBKBoardStyleInfo and tmpRowItemList beforehand,
    ''' since their upper bounds decide how many entries are read. k is passed by value, and the
    ''' buffer is cleared at the end, so the caller cannot continue reading from it afterwards.
    ''' </summary>
    Public Sub ReadBKBoardStyle(VerName As String, _
                                ByRef tmpBKBoardStyleIndex As Integer, _
                                ByRef tmpBKBoardStyleInfo() As mBKBoard.BKBoardStyleInfo, _
                                ByRef tmpRowItemList() As String, _
                                k As Integer)
        Dim j As Integer
        Dim i As Integer

        ' The index is assigned straight from the string through VB's implicit conversion, which
        ' raises on non-numeric text, unlike the Val calls used for the other numbers.
        tmpBKBoardStyleIndex = cDrawPicture.m_strData(k)
        k = k + 1
        For i = 0 To cDrawPicture.GetUbound(tmpBKBoardStyleInfo, 0)
            tmpBKBoardStyleInfo(i).tmStyleName = cDrawPicture.m_strData(k)
            k = k + 1
            For j = 0 To 6
                tmpBKBoardStyleInfo(i).tmRowDesign(j) = cDrawPicture.m_strData(k)
                k = k + 1
                ' No increment follows these two calls, so the fixed offsets below stay in step
                ' with the writer only when GetstrTextNewEx moves k past each text and its
                ' separator line.
                tmpBKBoardStyleInfo(i).tmRowItem1ListString(j) = mFileOpenNewest.GetstrTextNewEx(k)
                tmpBKBoardStyleInfo(i).tmRowItem2ListString(j) = mFileOpenNewest.GetstrTextNewEx(k)
            Next
            ' The 22 scalar fields sit at offsets k to k+21, and k then advances by 22 in one
            ' step. For example, with k at 100 the ratio index comes from entry 100, the content
            ' alignment from entry 121, and the next style starts at 122.
            tmpBKBoardStyleInfo(i).tmBKBoardStyle.tmRatioIndex = Val(cDrawPicture.m_strData(k))
            tmpBKBoardStyleInfo(i).tmBKBoardStyle.tmBackColorIndex = Val(cDrawPicture.m_strData(k + 1))
            tmpBKBoardStyleInfo(i).tmBKBoardStyle.tmLineColorIndex = Val(cDrawPicture.m_strData(k + 2))
            tmpBKBoardStyleInfo(i).tmBKBoardStyle.tmOuterLineWeightIndex = Val(cDrawPicture.m_strData(k + 3))
            tmpBKBoardStyleInfo(i).tmBKBoardStyle.tmInnerLineWeightIndex = Val(cDrawPicture.m_strData(k + 4))
            tmpBKBoardStyleInfo(i).tmBKBoardStyle.tmAddShade = CBool(cDrawPicture.m_strData(k + 5))
            tmpBKBoardStyleInfo(i).tmBKBoardStyle.tmShadeLocationIndex = Val(cDrawPicture.m_strData(k + 6))
            tmpBKBoardStyleInfo(i).tmBKBoardStyle.tmWidthIndex = Val(cDrawPicture.m_strData(k + 7))
            tmpBKBoardStyleInfo(i).tmBKBoardStyle.tmLocationIndex = Val(cDrawPicture.m_strData(k + 8))
            tmpBKBoardStyleInfo(i).tmBKBoardStyle.tmLocationOffset = Val(cDrawPicture.m_strData(k + 9))
            ' Font names pass through Val here, matching the writer's tmFontName.ToString, so a
            ' non-numeric line comes back as 0.
            tmpBKBoardStyleInfo(i).tmRowItemFont.tmFontName = Val(cDrawPicture.m_strData(k + 10))
            tmpBKBoardStyleInfo(i).tmRowItemFont.tmFontBold = CBool(cDrawPicture.m_strData(k + 11))
            tmpBKBoardStyleInfo(i).tmRowItemFont.tmFontSizeIndex = Val(cDrawPicture.m_strData(k + 12))
            tmpBKBoardStyleInfo(i).tmRowItemFont.tmFontColorIndex = Val(cDrawPicture.m_strData(k + 13))
            tmpBKBoardStyleInfo(i).tmRowItemFont.tmBKItemAlignH = Val(cDrawPicture.m_strData(k + 14))
            tmpBKBoardStyleInfo(i).tmRowItemFont.tmItem1Adjust = Val(cDrawPicture.m_strData(k + 15))
            tmpBKBoardStyleInfo(i).tmRowItemFont.tmItem2Adjust = Val(cDrawPicture.m_strData(k + 16))
            tmpBKBoardStyleInfo(i).tmRowContentFont.tmFontName = Val(cDrawPicture.m_strData(k + 17))
            tmpBKBoardStyleInfo(i).tmRowContentFont.tmFontBold = CBool(cDrawPicture.m_strData(k + 18))
            tmpBKBoardStyleInfo(i).tmRowContentFont.tmFontSizeIndex = Val(cDrawPicture.m_strData(k + 19))
            tmpBKBoardStyleInfo(i).tmRowContentFont.tmFontColorIndex = Val(cDrawPicture.m_strData(k + 20))
            tmpBKBoardStyleInfo(i).tmRowContentFont.tmBKContentAlignH = Val(cDrawPicture.m_strData(k + 21))
            k = k + 22
        Next
        For i = 0 To cDrawPicture.GetUbound(tmpRowItemList, 0)
            tmpRowItemList(i) = cDrawPicture.m_strData(k)
            k = k + 1
        Next
        ' Clearing the buffer makes it single-use: each load refills it before parsing.
        cDrawPicture.m_strData = Nothing
    End Sub

#Region "PDFPrinter.ini"
    ''' <summary>
    ''' Loads the PDF printer list with A4 and A3 print quality from PDFPrinter.ini into
    ''' cPrinterSetting. Files passing the ProVer3.01.04 check are read line by line with a
    ''' StreamReader, older ones with the file-number Input routine. Printers that
    ''' cPrinterSetting.IsPrinterExists rejects are dropped. A missing file, an empty version, a
    ''' read or parse error, or a list with every printer removed all end at NewPathName, which
    ''' clears the arrays and sets the count to 0.
    ''' </summary>
    Sub PDFPrinterInitialSetting()
        Dim i As Integer
        Dim j As Integer
        Dim iFreeFile As Integer 'NOFreeFile
        Dim tmpDeletedPrinterName() As Integer
        Dim tmpintKen As Integer
        Dim PathName As String
        Dim VerName As String
        Dim tmpData() As String
        Dim sr As System.IO.StreamReader = Nothing

        PathName = cDrawPicture.GetSettingFileFolderPath() & cPublicVar.m_strPathSeparatorChar
        Dim tmpPathName As String = PathName & "PDFPrinter.ini"
        ' The count starts at 0 whichever path follows.
        cPrinterSetting.PDFPrinterintKen = 0
        If System.IO.File.Exists(tmpPathName) Then
            ' GetSettingFileVersion supplies the version name that picks the reading method; an
            ' empty result is treated like a missing file.
            VerName = cDrawPicture.GetSettingFileVersion(tmpPathName, 1)
            If VerName = String.Empty Then
                GoTo NewPathName
            End If
            tmpintKen = 0
            ' tmpData starts with one slot and grows by one after every line, so after n lines it
            ' has n+1 slots and the last one is empty.
            ReDim tmpData(tmpintKen)
            If mFileSave.IsVersionNameOver(VerName, "ProVer3.01.04", String.Empty) Then
                Try
                    sr = New System.IO.StreamReader(tmpPathName, cAlbum1.GetPhotomasEncoding(tmpPathName, cAlbum1.EnumFileReadOrSave.MM_FileRead))
                    Do While sr.Peek > -1
                        tmpData(tmpintKen) = sr.ReadLine()
                        tmpintKen = tmpintKen + 1
                        ReDim Preserve tmpData(tmpintKen)
                    Loop
                    sr.Close()
                    sr = Nothing
                Catch
                    If Not sr Is Nothing Then
                        sr.Close()
                        sr = Nothing
                    End If
                    GoTo NewPathName
                End Try

            Else
                Try
                    iFreeFile = FreeFile() 'NOFreeFile
                    ' Input reads comma-delimited fields, so in this older format a line
                    ' containing commas fills several entries of tmpData instead of one.
                    FileOpen(iFreeFile, tmpPathName, OpenMode.Input)
                    Do Until EOF(iFreeFile)
                        Input(iFreeFile, tmpData(tmpintKen))
                        tmpintKen = tmpintKen + 1
                        ReDim Preserve tmpData(tmpintKen)
                    Loop
                    FileClose(iFreeFile)
                Catch
                    FileClose(iFreeFile)
                    GoTo NewPathName
                End Try
            End If

            Try

                ' tmpData holds the version at entry 0, the printer count at entry 1, then three
                ' entries per printer: name, A4 quality and A3 quality. Printer i therefore uses
                ' entries 3i+2, 3i+3 and 3i+4; for i = 1 those are 5, 6 and 7.
                VerName = tmpData(0)
                '基本情報（行数）
                cPrinterSetting.PDFPrinterintKen = Val(tmpData(1))
                If cPrinterSetting.PDFPrinterintKen >= 1 Then
                    ReDim cPrinterSetting.PDFPrinterNameArray(cPrinterSetting.PDFPrinterintKen - 1)
                    ReDim cPrinterSetting.PDFPrintQualityForA4(cPrinterSetting.PDFPrinterintKen - 1)
                    ReDim cPrinterSetting.PDFPrintQualityForA3(cPrinterSetting.PDFPrinterintKen - 1)
                    For i = 0 To cPrinterSetting.PDFPrinterintKen - 1
                        cPrinterSetting.PDFPrinterNameArray(i) = tmpData(3 * i + 2)
                        cPrinterSetting.PDFPrintQualityForA4(i) = Val(tmpData(3 * i + 3))
                        cPrinterSetting.PDFPrintQualityForA3(i) = Val(tmpData(3 * i + 4))
                    Next
                End If

                '存在しないデバイスを抽出
                tmpintKen = 0
                ' Positions of printers no longer installed are recorded in ascending order; the
                ' compaction below depends on that order.
                tmpDeletedPrinterName = Nothing
                For i = 0 To cPrinterSetting.PDFPrinterintKen - 1
                    If cPrinterSetting.IsPrinterExists(cPrinterSetting.PDFPrinterNameArray(i)) = False Then
                        ReDim Preserve tmpDeletedPrinterName(tmpintKen)
                        tmpDeletedPrinterName(tmpintKen) = i
                        tmpintKen = tmpintKen + 1
                    End If
                Next
                'スペースを詰める
                tmpintKen = cDrawPicture.GetUbound(cPrinterSetting.PDFPrintQualityForA4, 0)
                ' Each removal shifts the tail left by one, and earlier removals have already
                ' moved later entries down, so the i-th recorded position is corrected by
                ' subtracting i. Example: printers A, B, C, D with B and D gone (positions 1 and
                ' 3) and tmpintKen 3. The first pass copies from j = 1 to 2, giving A, C, D, D;
                ' the second starts at 3 − 1 = 2, giving A, C, D, D; the ReDim then keeps upper
                ' bound 3 − 2 = 1, leaving A and C.
                For i = 0 To cDrawPicture.GetUbound(tmpDeletedPrinterName, 0)
                    For j = tmpDeletedPrinterName(i) - i To tmpintKen - 1
                        cPrinterSetting.PDFPrinterNameArray(j) = cPrinterSetting.PDFPrinterNameArray(j + 1)
                        cPrinterSetting.PDFPrintQualityForA4(j) = cPrinterSetting.PDFPrintQualityForA4(j + 1)
                        cPrinterSetting.PDFPrintQualityForA3(j) = cPrinterSetting.PDFPrintQualityForA3(j + 1)
                    Next
                Next
                ' The new upper bound is the old one minus the number removed. A negative result
                ' means every printer was removed, which goes to NewPathName so the arrays become
                ' Nothing rather than being resized. The count is then recomputed from the array
                ' size.
                If tmpintKen - (cDrawPicture.GetUbound(tmpDeletedPrinterName, 0) + 1) >= 0 Then
                    ReDim Preserve cPrinterSetting.PDFPrinterNameArray(tmpintKen - (cDrawPicture.GetUbound(tmpDeletedPrinterName, 0) + 1))
                    ReDim Preserve cPrinterSetting.PDFPrintQualityForA4(tmpintKen - (cDrawPicture.GetUbound(tmpDeletedPrinterName, 0) + 1))
                    ReDim Preserve cPrinterSetting.PDFPrintQualityForA3(tmpintKen - (cDrawPicture.GetUbound(tmpDeletedPrinterName, 0) + 1))
                    cPrinterSetting.PDFPrinterintKen = cDrawPicture.GetUbound(cPrinterSetting.PDFPrinterNameArray, 0) + 1
                Else
                    GoTo NewPathName
                End If
            Catch
                GoTo NewPathName
            End Try

        Else
NewPathName:
            cPrinterSetting.PDFPrinterintKen = 0
            cPrinterSetting.PDFPrinterNameArray = Nothing
            cPrinterSetting.PDFPrintQualityForA4 = Nothing
            cPrinterSetting.PDFPrintQualityForA3 = Nothing
        End If

    End Sub
#End Region

#Region "Printer.ini"
    ''' <summary>
    ''' Applies the same procedure as PDFPrinterInitialSetting to Printer.ini and the PaperPrinter
    ''' arrays: read the lines, parse the count and the name, A4 and A3 triples, drop printers that
    ''' are no longer installed, and clear everything on any failure or when none remain.
    ''' </summary>
    Sub PaperPrinterInitialSetting()
        Dim i As Integer
        Dim j As Integer
        Dim iFreeFile As Integer 'NOFreeFile
        Dim tmpDeletedPrinterName() As Integer
        Dim tmpintKen As Integer
        Dim VerName As String
        Dim PathName As String
        Dim tmpData(0) As String
        Dim sr As System.IO.StreamReader = Nothing


        PathName = cDrawPicture.GetSettingFileFolderPath() & cPublicVar.m_strPathSeparatorChar
        Dim tmpPathName As String = PathName & "Printer.ini"
        cPrinterSetting.PaperPrinterIntKen = 0

        If System.IO.File.Exists(tmpPathName) Then
            tmpintKen = 0
            ReDim tmpData(tmpintKen)
            VerName = cDrawPicture.GetSettingFileVersion(tmpPathName, 1)
            If VerName = String.Empty Then
                GoTo NewPathName
            End If

            If mFileSave.IsVersionNameOver(VerName, "ProVer3.01.04", String.Empty) Then
                Try
                    sr = New System.IO.StreamReader(tmpPathName, cAlbum1.GetPhotomasEncoding(tmpPathName, cAlbum1.EnumFileReadOrSave.MM_FileRead))

                    Do While sr.Peek > -1
                        tmpData(tmpintKen) = sr.ReadLine()
                        tmpintKen = tmpintKen + 1
                        ReDim Preserve tmpData(tmpintKen)
                    Loop
                    sr.Close()
                    sr = Nothing
                Catch
                    If Not sr Is Nothing Then
                        sr.Close()
                        sr = Nothing
                    End If
                    GoTo NewPathName
                End Try
            Else
                Try
                    iFreeFile = FreeFile()  'NOFreeFile
                    FileOpen(iFreeFile, tmpPathName, OpenMode.Input)
                    Do Until EOF(iFreeFile)
                        Input(iFreeFile, tmpData(tmpintKen))
                        tmpintKen = tmpintKen + 1
                        ReDim Preserve tmpData(tmpintKen)
                    Loop
                    FileClose(iFreeFile)
                Catch
                    FileClose(iFreeFile)
                    GoTo NewPathName
                End Try
            End If


            Try
                    VerName = tmpData(0)
                    ' As in the PDF list, entry 1 is the count and printer i occupies entries 3i+2
                    ' to 3i+4.
                    cPrinterSetting.PaperPrinterIntKen = Val(tmpData(1))
                    If cPrinterSetting.PaperPrinterIntKen >= 1 Then
                        ReDim cPrinterSetting.PaperPrinterNameArray(cPrinterSetting.PaperPrinterIntKen - 1)
                        ReDim cPrinterSetting.PaperPrintQualityForA4(cPrinterSetting.PaperPrinterIntKen - 1)
                        ReDim cPrinterSetting.PaperPrintQualityForA3(cPrinterSetting.PaperPrinterIntKen - 1)
                        For i = 0 To cPrinterSetting.PaperPrinterIntKen - 1
                            cPrinterSetting.PaperPrinterNameArray(i) = tmpData(3 * i + 2)
                            cPrinterSetting.PaperPrintQualityForA4(i) = Val(tmpData(3 * i + 3))
                            cPrinterSetting.PaperPrintQualityForA3(i) = Val(tmpData(3 * i + 4))
                        Next

                    End If

                    '存在しないデバイスを抽出
                    tmpintKen = 0
                    tmpDeletedPrinterName = Nothing
                    For i = 0 To cPrinterSetting.PaperPrinterIntKen - 1
                        If cPrinterSetting.IsPrinterExists(cPrinterSetting.PaperPrinterNameArray(i)) = False Then
                            ReDim Preserve tmpDeletedPrinterName(tmpintKen)
                            tmpDeletedPrinterName(tmpintKen) = i
                            tmpintKen = tmpintKen + 1
                        End If
                    Next
                    'スペースを詰める
                    tmpintKen = cDrawPicture.GetUbound(cPrinterSetting.PaperPrintQualityForA4, 0)
                    ' Same left-shift compaction as the PDF list: each recorded position is
                    ' reduced by the number of removals already made before the tail is shifted.
                    For i = 0 To cDrawPicture.GetUbound(tmpDeletedPrinterName, 0)
                        For j = tmpDeletedPrinterName(i) - i To tmpintKen - 1
                            cPrinterSetting.PaperPrinterNameArray(j) = cPrinterSetting.PaperPrinterNameArray(j + 1)
                            cPrinterSetting.PaperPrintQualityForA4(j) = cPrinterSetting.PaperPrintQualityForA4(j + 1)
                            cPrinterSetting.PaperPrintQualityForA3(j) = cPrinterSetting.PaperPrintQualityForA3(j + 1)
                        Next
                    Next
                    If tmpintKen - (cDrawPicture.GetUbound(tmpDeletedPrinterName, 0) + 1) >= 0 Then
                        ReDim Preserve cPrinterSetting.PaperPrinterNameArray(tmpintKen - (cDrawPicture.GetUbound(tmpDeletedPrinterName, 0) + 1))
                        ReDim Preserve cPrinterSetting.PaperPrintQualityForA4(tmpintKen - (cDrawPicture.GetUbound(tmpDeletedPrinterName, 0) + 1))
                        ReDim Preserve cPrinterSetting.PaperPrintQualityForA3(tmpintKen - (cDrawPicture.GetUbound(tmpDeletedPrinterName, 0) + 1))
                        cPrinterSetting.PaperPrinterIntKen = cDrawPicture.GetUbound(cPrinterSetting.PaperPrinterNameArray, 0) + 1
                    Else
                        GoTo NewPathName
                    End If

            Catch
                GoTo NewPathName
            End Try

        Else
NewPathName:
            cPrinterSetting.PaperPrinterIntKen = 0
            cPrinterSetting.PaperPrinterNameArray = Nothing
            cPrinterSetting.PaperPrintQualityForA4 = Nothing
            cPrinterSetting.PaperPrintQualityForA3 = Nothing

        End If


    End Sub
#End Region

#Region "PrinterStatus.ini"
    ''' <summary>
    ''' Loads the printer status table, a device name and two flags per device, directly into the
    ''' cPrinterSetting arrays, then removes devices IsPrinterExists rejects. Newer files are read
    ''' with a StreamReader; older files use Input and are read only when their version lies in the
    ''' range passed to IsVersionNameOver. The arrays are not cleared first, so a file that holds no
    ''' records leaves them with their previous contents.
    ''' </summary>
    Sub PrinterStatusInitialSetting()
        Dim i As Integer
        Dim j As Integer
        Dim iFreeFile As Integer 'NOFreeFile
        Dim tmpDeletedPrinterName() As Integer
        Dim tmpintKen As Integer
        Dim PathName As String
        Dim tmpPathName As String
        Dim VerName As String = String.Empty
        Dim sr As System.IO.StreamReader

        sr = Nothing
        tmpDeletedPrinterName = Nothing
        PathName = cDrawPicture.GetSettingFileFolderPath() & cPublicVar.m_strPathSeparatorChar
        tmpPathName = PathName & "PrinterStatus.ini"
        If System.IO.File.Exists(tmpPathName) Then
            VerName = cDrawPicture.GetSettingFileVersion(tmpPathName, 1)
            If VerName = String.Empty Then
                GoTo NewPathName
            End If
            If mFileSave.IsVersionNameOver(VerName, "ProVer3.01.04", String.Empty) Then
                Try
                    sr = New System.IO.StreamReader(tmpPathName, cAlbum1.GetPhotomasEncoding(tmpPathName, cAlbum1.EnumFileReadOrSave.MM_FileRead))
                    ' The version line is read again so the stream is positioned at the first
                    ' record; the value from GetSettingFileVersion has already chosen this branch.
                    VerName = sr.ReadLine()
                    tmpintKen = 0
                    ' Each pass reads three lines, the name and then the two flags, growing all
                    ' three arrays together so they keep equal length and share indices. The first
                    ' pass ReDims to a single slot, dropping anything the arrays held before.
                    Do While sr.Peek > -1
                        ReDim Preserve cPrinterSetting.PrtDeviceName(tmpintKen)
                        ReDim Preserve cPrinterSetting.PrtStatusMethods(tmpintKen)
                        ReDim Preserve cPrinterSetting.PrtStatusManual(tmpintKen)
                        cPrinterSetting.PrtDeviceName(tmpintKen) = sr.ReadLine()
                        cPrinterSetting.PrtStatusMethods(tmpintKen) = CBool(sr.ReadLine())
                        cPrinterSetting.PrtStatusManual(tmpintKen) = CBool(sr.ReadLine())
                        tmpintKen = tmpintKen + 1
                    Loop
                    sr.Close()
                    sr = Nothing
                Catch
                    If Not sr Is Nothing Then
                        sr.Close()
                        sr = Nothing
                    End If
                    GoTo NewPathName
                End Try
            Else
                Try
                    iFreeFile = FreeFile() 'NOFreeFile
                    FileOpen(iFreeFile, tmpPathName, OpenMode.Input)
                    tmpintKen = 0
                    Input(iFreeFile, VerName)
                    ' Old-format files outside the accepted version range are closed without
                    ' reading any records.
                    If mFileSave.IsVersionNameOver(VerName, "Ver2.08", "ProVer100.00.00") Then
                        Do Until EOF(iFreeFile)
                            ReDim Preserve cPrinterSetting.PrtDeviceName(tmpintKen)
                            ReDim Preserve cPrinterSetting.PrtStatusMethods(tmpintKen)
                            ReDim Preserve cPrinterSetting.PrtStatusManual(tmpintKen)
                            Input(iFreeFile, cPrinterSetting.PrtDeviceName(tmpintKen))
                            Input(iFreeFile, cPrinterSetting.PrtStatusMethods(tmpintKen))
                            Input(iFreeFile, cPrinterSetting.PrtStatusManual(tmpintKen))
                            tmpintKen = tmpintKen + 1
                        Loop
                        FileClose(iFreeFile)
                    Else
                        FileClose(iFreeFile)
                    End If
                Catch
                    FileClose(iFreeFile)
                    GoTo NewPathName
                End Try
            End If

            '存在しないデバイスを抽出
            tmpintKen = 0
            ' Same left-shift compaction as for the printer lists, but the upper bound comes from
            ' PrtDeviceName itself, and when every device is gone the arrays are set to Nothing.
            For i = 0 To cDrawPicture.GetUbound(cPrinterSetting.PrtDeviceName, 0)
                If cPrinterSetting.IsPrinterExists(cPrinterSetting.PrtDeviceName(i)) = False Then
                    ReDim Preserve tmpDeletedPrinterName(tmpintKen)
                    tmpDeletedPrinterName(tmpintKen) = i
                    tmpintKen = tmpintKen + 1
                End If
            Next
            'スペースを詰める
            tmpintKen = cDrawPicture.GetUbound(cPrinterSetting.PrtDeviceName, 0)
            For i = 0 To cDrawPicture.GetUbound(tmpDeletedPrinterName, 0)
                For j = tmpDeletedPrinterName(i) - i To tmpintKen - 1
                    cPrinterSetting.PrtDeviceName(j) = cPrinterSetting.PrtDeviceName(j + 1)
                    cPrinterSetting.PrtStatusMethods(j) = cPrinterSetting.PrtStatusMethods(j + 1)
                    cPrinterSetting.PrtStatusManual(j) = cPrinterSetting.PrtStatusManual(j + 1)
                Next
            Next
            If tmpintKen - (cDrawPicture.GetUbound(tmpDeletedPrinterName, 0) + 1) >= 0 Then
                ReDim Preserve cPrinterSetting.PrtDeviceName(tmpintKen - (cDrawPicture.GetUbound(tmpDeletedPrinterName, 0) + 1))
                ReDim Preserve cPrinterSetting.PrtStatusMethods(tmpintKen - (cDrawPicture.GetUbound(tmpDeletedPrinterName, 0) + 1))
                ReDim Preserve cPrinterSetting.PrtStatusManual(tmpintKen - (cDrawPicture.GetUbound(tmpDeletedPrinterName, 0) + 1))
            Else
                cPrinterSetting.PrtDeviceName = Nothing
                cPrinterSetting.PrtStatusMethods = Nothing
                cPrinterSetting.PrtStatusManual = Nothing
            End If
            ' Exit Sub keeps the success path from falling into the clearing code under
            ' NewPathName.
            Exit Sub
NewPathName:
            cPrinterSetting.PrtDeviceName = Nothing
            cPrinterSetting.PrtStatusMethods = Nothing
            cPrinterSetting.PrtStatusManual = Nothing
        End If

    End Sub
#End Region

#Region "Read And Write RegWordFile(CSV)"

    ''' <summary>
    ''' Imports registered words from a CSV file in the form WriteRegWordByCSV produces. The path
    ''' must end in .csv, in any letter case, and the first field must be the fixed header;
    ''' otherwise nothing changes. Values beyond the bounds of the caller's arrays are ignored, so a
    ''' file with more groups or rows than the arrays loses the extra data, while cells the file
    ''' lacks keep their previous values.
    ''' </summary>
    Public Function ReadRegWordByCSV(MyPath As String, ByRef tmpRegWordArray(,) As String, ByRef tmpRegWordGroupName As String(), ByRef tmpFlagGroupListShow() As Boolean) As Boolean
        Dim tmpval As String
        Dim fields As String()

        ' The last four characters are lower-cased before comparing, so .CSV is accepted as well.
        If MyPath.Substring(MyPath.Length - 4, 4).ToLower.Equals(".csv") = False Then
            Return False
        End If
        Dim tfp As Microsoft.VisualBasic.FileIO.TextFieldParser = Nothing
        Try
            Dim tmpEncoding As System.Text.Encoding = cAlbum1.GetPhotomasEncodingOnCSV(MyPath, cAlbum1.EnumFileReadOrSave.MM_FileRead)
            tfp = New Microsoft.VisualBasic.FileIO.TextFieldParser(MyPath, tmpEncoding)

            'delimiter : separater char setting
            tfp.TextFieldType = FileIO.FieldType.Delimited

            'separater is ","(comma char)
            tfp.SetDelimiters(",")

            ' Quoted fields are honoured and whitespace is not trimmed, matching the writer, which
            ' quotes fields containing commas, quotes or line breaks and fields with leading or
            ' trailing spaces or tabs.
            tfp.HasFieldsEnclosedInQuotes = True

            tfp.TrimWhiteSpace = False

            Dim j As Integer = 0
            Dim CurrentRow As Integer = 0
            Dim Show As Integer
            fields = tfp.ReadFields() 'Read Line1
            Dim PhotomasterIIHeader As String = fields(0)
            ' The header must match exactly; any other file is rejected with a message and the
            ' arrays are left unchanged.
            If fields(0) <> "フォトマスターII登録語" Then
                tfp.Close()
                tfp = Nothing
                MessageBox.Show("このファイルは、読込みできません。", "登録語読込", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            fields = tfp.ReadFields() 'Read Verion
            Dim strVerName As String = fields(0)
            ' Group show flags exist only in files passing the ProVer3.01.38 check; for older
            ' files the next line is already the group names.
            If mFileSave.IsVersionNameOver(strVerName, "ProVer3.01.38", String.Empty) = True Then
                j = 0
                fields = tfp.ReadFields() 'Read GroupFlag
                For Each tmpval In fields
                    ' The bound is taken from the group name array, so tmpFlagGroupListShow must
                    ' be at least as long as tmpRegWordGroupName.
                    If j <= cDrawPicture.GetUbound(tmpRegWordGroupName, 0) Then
                        Try
                            Show = Val(tmpval)
                        Catch
                            Show = 0
                        End Try
                        ' Val turns the cell into a number and CBool maps 0 to False and anything
                        ' else to True, so "1" or "2" read as True and an empty cell reads as
                        ' False.
                        tmpFlagGroupListShow(j) = CBool(Show) '10進数で0か1で表現
                    End If
                    j = j + 1
                Next
            End If


            j = 0
            fields = tfp.ReadFields() 'Read Group
            For Each tmpval In fields
                If j <= cDrawPicture.GetUbound(tmpRegWordGroupName, 0) Then
                    tmpRegWordGroupName(j) = tmpval
                End If
                j = j + 1
            Next
            j = 0
            ' Data rows are stored from row 1 upwards; row 0 of tmpRegWordArray is not written
            ' here, and the writer also starts at row 1.
            CurrentRow = 1

            While Not tfp.EndOfData
                fields = tfp.ReadFields()
                If CurrentRow <= cDrawPicture.GetUbound(tmpRegWordArray, 0) Then
                    For Each tmpval In fields
                        ' Columns beyond the array's second bound are dropped; j is reset after
                        ' each stored row.
                        If j <= cDrawPicture.GetUbound(tmpRegWordArray, 1) Then
                            tmpRegWordArray(CurrentRow, j) = tmpval
                        End If
                        j = j + 1
                    Next
                    j = 0
                End If
                ' CurrentRow advances even past the array bound, so reading continues to the end
                ' of the data but stores nothing more.
                CurrentRow = CurrentRow + 1
            End While
            tfp.Close()
            tfp = Nothing
            Return True
        Catch ex As Exception
            If Not tfp Is Nothing Then
                tfp.Close()
                tfp = Nothing
            End If
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Exports the registered words as CSV: the header and version lines, a line of group show
    ''' flags, a line of group names, then one line per word row from row 1 on. The column count for
    ''' all three comma-separated lines comes from the second dimension of tmpRegWordArray, so the
    ''' group name and flag arrays need at least that many entries. Errors are shown in a message
    ''' box and not rethrown; the reader converts the flag values back with Val and CBool.
    ''' </summary>
    Public Sub WriteRegWordByCSV(MyPath As String, ByVal tmpRegWordArray(,) As String, ByVal tmpRegWordGroupName() As String, ByVal tmpFlagGroupListShow() As Boolean)
        Dim strVal As String
        Dim i As Integer
        Dim Cols As Integer
        Dim CurrentRow As Integer
        Dim tmpEncoding As System.Text.Encoding
        Dim All_Col As Integer

        If MyPath.Substring(MyPath.Length - 4, 4).ToLower.Equals(".csv") = False Then
            Exit Sub
        End If
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            ' GetPhotomasEncodingOnCSV picks the encoding in save mode; the reader asks the same
            ' helper in read mode.
            tmpEncoding = cAlbum1.GetPhotomasEncodingOnCSV(MyPath, cAlbum1.EnumFileReadOrSave.MM_FileSave)
            sw = New System.IO.StreamWriter(MyPath, False, tmpEncoding)

            sw.WriteLine("フォトマスターII登録語")
            sw.WriteLine(mFileSave.NewVersion)

            Cols = cDrawPicture.GetUbound(tmpRegWordArray, 1) + 1
            All_Col = Cols - 1
            '最初に各グループ表示の可否(ProVer3.01.38から)
            For i = 0 To Cols - 1
                ' The assignment to a String variable relies on VB's implicit conversion of the
                ' numeric result to text.
                strVal = -Int(Val(tmpFlagGroupListShow(i)))
                strVal = EncloseDoubleQuotesIfNeed(strVal)
                sw.Write(strVal)
                ' All_Col is the last column index, so a comma follows every field but the last;
                ' with 6 columns each line has 5 commas.
                If All_Col > i Then
                    sw.Write(","c)
                End If
            Next
            ' The line end is written explicitly because fields go out through Write, not
            ' WriteLine.
            sw.Write(vbCrLf)


            '次にグループ名
            For i = 0 To Cols - 1
                strVal = tmpRegWordGroupName(i)
                strVal = EncloseDoubleQuotesIfNeed(strVal)
                sw.Write(strVal)
                If All_Col > i Then
                    sw.Write(","c)
                End If
            Next
            sw.Write(vbCrLf)

            '次に登録語
            For CurrentRow = 1 To cDrawPicture.GetUbound(tmpRegWordArray, 0)
                For i = 0 To Cols - 1
                    strVal = tmpRegWordArray(CurrentRow, i)
                    strVal = EncloseDoubleQuotesIfNeed(strVal)
                    sw.Write(strVal)
                    If All_Col > i Then
                        sw.Write(","c)
                    End If
                Next
                sw.Write(vbCrLf)
            Next CurrentRow

            sw.Close()
            sw = Nothing
        Catch ex As Exception
            If Not sw Is Nothing Then
                sw.Close()
                sw = Nothing
            End If
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try


    End Sub

    ''' <summary>
    ''' Returns the field quoted only when CSV needs it. VB's = treats Nothing as equal to
    ''' String.Empty, so a Nothing field comes back as an empty string without quotes.
    ''' </summary>
    Private Function EncloseDoubleQuotesIfNeed([field] As String) As String

        If [field] = String.Empty Then
            Return String.Empty
        ElseIf NeedEncloseDoubleQuotes([field]) Then
            Return EncloseDoubleQuotes([field])
        Else
            Return [field]
        End If
    End Function

    ''' <summary>
    ''' Doubles every embedded quote and then wraps the field, so ab"c becomes "ab""c".
    ''' </summary>
    Private Function EncloseDoubleQuotes([field] As String) As String

        If [field].IndexOf(""""c) > -1 Then
            ' replaces " to "" if the field contains " already.
            [field] = [field].Replace("""", """""")
        End If
        Return """" & [field] & """"
    End Function

    ''' <summary>
    ''' A field needs quoting when it contains a quote, comma, CR or LF, or starts or ends with a
    ''' space or tab; quoting the edge blanks keeps them intact for readers that trim unquoted
    ''' fields.
    ''' </summary>
    Private Function NeedEncloseDoubleQuotes([field] As String) As Boolean
        Return [field].IndexOf(""""c) > -1 _
            OrElse [field].IndexOf(","c) > -1 _
            OrElse [field].IndexOf(ControlChars.Cr) > -1 _
            OrElse [field].IndexOf(ControlChars.Lf) > -1 _
            OrElse [field].StartsWith(" ") _
            OrElse [field].StartsWith(ControlChars.Tab) _
            OrElse [field].EndsWith(" ") _
            OrElse [field].EndsWith(ControlChars.Tab)
    End Function



#End Region

#Region "RegWordFile.tan-Common Function"
    ''' <summary>
    ''' Builds the registered-word file path the same way as the level-correction path: settings
    ''' folder, separator, fixed file name.
    ''' </summary>
    Public Function GetRegWordFilePath() As String
        Dim tmpPath As String

        tmpPath = cDrawPicture.GetSettingFileFolderPath() & cPublicVar.m_strPathSeparatorChar
        tmpPath = tmpPath & "RegWordFile.tan"
        GetRegWordFilePath = tmpPath
    End Function

    ''' <summary>
    ''' Loads RegWordFile.tan into the caller's arrays. After the header and version lines, the
    ''' remaining lines are buffered in cDrawPicture.m_strData from index 1 up, then parsed from
    ''' position 1. Files passing the ProVer2.03.10 check go through ReadRegWord; older ones hold
    ''' three columns of fifteen words each. A missing file leaves the arrays untouched, and a parse
    ''' failure is swallowed, keeping whatever was filled so far.
    ''' </summary>
    Public Sub RegWordInitialSetting(ByRef tmpRegWordArray(,) As String, ByRef tmpRegWordGroupName As String(), ByRef tmpFlagGroupListShow() As Boolean)
        Dim iFreeFile As Integer 'NOFreeFile
        Dim strLine As String = String.Empty
        Dim tmpPathName As String
        Dim VerName As String
        Dim RegWordVersion As Integer
        Dim sr As System.IO.StreamReader = Nothing
        Dim i As Integer
        Dim objectType As String '(V3.01.36から)

        tmpPathName = GetRegWordFilePath()
        If System.IO.File.Exists(tmpPathName) Then
            VerName = cDrawPicture.GetSettingFileVersion(tmpPathName, 2)
            If VerName = String.Empty Then
                GoTo NewPathName
            End If
            If mFileSave.IsVersionNameOver(VerName, "ProVer3.01.04", String.Empty) Then
                Try
                    sr = New System.IO.StreamReader(tmpPathName, cAlbum1.GetPhotomasEncoding(tmpPathName, cAlbum1.EnumFileReadOrSave.MM_FileRead))
                    strLine = sr.ReadLine()
                    VerName = sr.ReadLine()
                    ' RegWordVersion serves as the line counter here and later as the read
                    ' position in the buffer.
                    RegWordVersion = 0
                    Do While sr.Peek > -1
                        RegWordVersion = RegWordVersion + 1
                        ReDim Preserve cDrawPicture.m_strData(RegWordVersion)
                        cDrawPicture.m_strData(RegWordVersion) = sr.ReadLine()
                    Loop
                    sr.Close()
                    sr = Nothing
                Catch
                    If Not sr Is Nothing Then
                        sr.Close()
                        sr = Nothing
                    End If
                    GoTo NewPathName
                End Try

            Else
                Try
                    iFreeFile = FreeFile() 'NOFreeFile
                    FileOpen(iFreeFile, tmpPathName, OpenMode.Input)
                    Input(iFreeFile, strLine)
                    Input(iFreeFile, VerName)
                    RegWordVersion = 0
                    Do Until EOF(iFreeFile)
                        RegWordVersion = RegWordVersion + 1
                        ReDim Preserve cDrawPicture.m_strData(RegWordVersion)
                        ' LineInput keeps each whole line, commas included, unlike the Input calls
                        ' that read the header and version just above.
                        cDrawPicture.m_strData(RegWordVersion) = LineInput(iFreeFile)
                    Loop
                    FileClose(iFreeFile)
                Catch
                    FileClose(iFreeFile)
                    GoTo NewPathName
                End Try
            End If
            ' Parsing starts at 1 because the buffer was filled from index 1.
            RegWordVersion = 1
            ' Files passing the ProVer3.01.37 check must begin with one spelling of the header
            ' text and older files with another; the two differ only in how the numeral is
            ' written. A file whose first line does not match is skipped without error.
            If mFileSave.IsVersionNameOver(VerName, "ProVer3.01.37", String.Empty) Then
                objectType = "フォトマスターII登録語"
            Else
                objectType = "フォトマスターⅡ登録語"
            End If
            Try
                If strLine.Equals(objectType) Then
                    If mFileSave.IsVersionNameOver(VerName, "ProVer2.03.10", String.Empty) Then
                        ReadRegWord(VerName, RegWordVersion, tmpRegWordArray, tmpRegWordGroupName, tmpFlagGroupListShow)
                    Else
                        ' Oldest layout: fifteen words for column 0, then fifteen for column 1,
                        ' then column 2, stored in rows 1 to 15, one line each with no separators.
                        For i = 1 To 15
                            tmpRegWordArray(i, 0) = cDrawPicture.m_strData(RegWordVersion)
                            RegWordVersion = RegWordVersion + 1
                        Next
                        For i = 1 To 15
                            tmpRegWordArray(i, 1) = cDrawPicture.m_strData(RegWordVersion)
                            RegWordVersion = RegWordVersion + 1
                        Next
                        For i = 1 To 15
                            tmpRegWordArray(i, 2) = cDrawPicture.m_strData(RegWordVersion)
                            RegWordVersion = RegWordVersion + 1
                        Next
                    End If
                End If
            Catch
            End Try

' Reached after parsing and through every GoTo, so the shared buffer is released on each path
' except a missing file; the word arrays themselves are not reset.
NewPathName:
            cDrawPicture.m_strData = Nothing
        End If

    End Sub
#End Region

#Region "CoverInfo"
    ''' <summary>
    ''' Loads the cover format into the shared cover variables. Files passing the ProVer3.01.04
    ''' check go through StreamCoverFormatSetting. Older files are opened by file number and,
    ''' depending on the version name read from the file, parsed by OldCoverFormatSetting or
    ''' NewCoverFormatSetting, both of which close it. Success ends at cover, which runs
    ''' CheckCoverVar; any failure or unmatched version ends at NewPathName, which restores defaults
    ''' through CoverDataInitialSetting.
    ''' </summary>
    Public Sub CoverFormatInitialSetting()
        Dim iFreeFile As Integer  'NOFreeFile
        Dim tmpPathName As String
        Dim VerName As String = String.Empty
        Dim sr As System.IO.StreamReader = Nothing
        Dim PathName As String

        PathName = cDrawPicture.GetSettingFileFolderPath() & cPublicVar.m_strPathSeparatorChar
        tmpPathName = PathName & "CoverFormatSetting.ini"
        If System.IO.File.Exists(tmpPathName) Then
            VerName = cDrawPicture.GetSettingFileVersion(tmpPathName, 1)
            If VerName = String.Empty Then
                GoTo NewPathName
            End If
            If mFileSave.IsVersionNameOver(VerName, "ProVer3.01.04", String.Empty) Then
                If StreamCoverFormatSetting(tmpPathName) = True Then
                    GoTo cover
                Else
                    GoTo NewPathName
                End If
            End If

            Try
                iFreeFile = FreeFile() ' NOFreeFile
                FileOpen(iFreeFile, tmpPathName, OpenMode.Input)
                ' The first field of the file is its version name; reading it also positions the
                ' file for the parsers below.
                Input(iFreeFile, VerName)
            Catch
                GoTo NewPathName
            End Try

            ' Versions that IsVersionNameOver places between Ver2.00 and ProVer2.08.19 use the
            ' field-by-field Input layout.
            If mFileSave.IsVersionNameOver(VerName, "Ver2.00", "ProVer2.08.19") Then
                If OldCoverFormatSetting(iFreeFile) = True Then
                    GoTo cover
                Else
                    GoTo NewPathName
                End If
            End If
            If mFileSave.IsVersionNameOver(VerName, "ProVer2.08.20", String.Empty) Then
                If NewCoverFormatSetting(iFreeFile, VerName) = False Then
                    GoTo NewPathName
                Else
                    GoTo cover
                End If
            End If
            ' Neither range matched, so no parser took ownership and the file is closed here
            ' before defaults are restored.
            FileClose(iFreeFile)
            GoTo NewPathName
cover:
            mFileOpenNewest.CheckCoverVar()
            Exit Sub
        End If
NewPathName:
        cDrawPicture.CoverDataInitialSetting()

    End Sub
    ''' <summary>
    ''' Reads the oldest cover layout field by field with Input from a file number the caller
    ''' opened, and closes it on both success and failure. Candidate lists are count-prefixed; when
    ''' a count is 0 the array is not re-dimensioned and keeps its earlier contents. Indices
    ''' pointing past the loaded candidates are reset to 0.
    ''' </summary>
    Private Function OldCoverFormatSetting(intFileNO As Integer) As Boolean
        Dim tmpKen As Integer
        Dim i As Integer
        Try

            ' Input converts each field to the type of its target, so the order of these calls
            ' must match the order the values were saved in.
            Input(intFileNO, CoverTitleIndex)

            For i = 0 To cDrawPicture.GetUbound(FlagCoverShowCheck, 0)
                Input(intFileNO, FlagCoverShowCheck(i))
            Next

            Input(intFileNO, tmpKen)
            ' A count of 0 skips the ReDim, and the loop below then runs zero times.
            If tmpKen > 0 Then
                ReDim CoverTitleCandidates(tmpKen - 1)
            End If
            For i = 0 To tmpKen - 1
                Input(intFileNO, CoverTitleCandidates(i))
            Next

            '項目候補
            Input(intFileNO, tmpKen) '項目の数を取得（項目候補の数をセット）
            If tmpKen > 0 Then
                ReDim CoverItemCandidates(tmpKen - 1)
            End If
            For i = 0 To tmpKen - 1
                Input(intFileNO, CoverItemCandidates(i))
            Next

            '項目インデックス
            For i = 0 To cDrawPicture.GetUbound(CoverItemIndex, 0)
                Input(intFileNO, CoverItemIndex(i))
            Next

            '内容
            For i = 0 To cDrawPicture.GetUbound(CoverContents, 0)
                Input(intFileNO, CoverContents(i))
            Next

            '以下初期設定として補正する
            If CoverTitleIndex > cDrawPicture.GetUbound(CoverTitleCandidates, 0) Then
                ' Example: with three title candidates, upper bound 2, a stored title index of 5
                ' becomes 0 while 2 is kept; the item indices below are checked the same way.
                CoverTitleIndex = 0
            End If
            For i = 0 To cDrawPicture.GetUbound(CoverItemIndex, 0)
                If CoverItemIndex(i) > cDrawPicture.GetUbound(CoverItemCandidates, 0) Then
                    CoverItemIndex(i) = 0
                End If
            Next
            Input(intFileNO, CoverOuterLineIndex)
            Input(intFileNO, CoverOuterLineBoldIndex)
            Input(intFileNO, CoverTitleFontNameIndex)
            Input(intFileNO, CoverTitleFontSizeIndex)
            Input(intFileNO, CoverTitleFontBoldIndex)
            Input(intFileNO, CoverTitleUnderLineIndex)
            Input(intFileNO, CoverItemFontNameIndex)
            Input(intFileNO, CoverItemFontSizeIndex)
            Input(intFileNO, CoverItemFontBoldIndex)
            Input(intFileNO, CoverItemAlignIndex)
            Input(intFileNO, CoverItemWidthIndex)
            Input(intFileNO, CoverItemUnderLineIndex)
            Input(intFileNO, CoverContentsFontNameIndex)
            Input(intFileNO, CoverContentsFontSizeIndex)
            Input(intFileNO, CoverContentsFontBoldIndex)
            Input(intFileNO, CoverContentsAlignIndex)
            Input(intFileNO, CoverContentsWidthIndex)
            Input(intFileNO, CoverContentsUnderLineIndex)
            FileClose(intFileNO)
            mFileOpenNewest.CheckCoverVar()
            Return True
        Catch
            FileClose(intFileNO)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Buffers every line after the version into cDrawPicture.m_strData from index 1 and hands the
    ''' buffer to ReadCover from position 1. A read error clears the buffer and returns False; a
    ''' parse error returns False, and the caller then restores defaults.
    ''' </summary>
    Private Function StreamCoverFormatSetting(strPath As String) As Boolean
        Dim VerName As String
        Dim i As Integer
        Dim sr As System.IO.StreamReader = Nothing

        Try
            sr = New System.IO.StreamReader(strPath, cAlbum1.GetPhotomasEncoding(strPath, cAlbum1.EnumFileReadOrSave.MM_FileRead))
            VerName = sr.ReadLine()
            i = 0
            Do While sr.Peek > -1
                i = i + 1
                ReDim Preserve cDrawPicture.m_strData(i)
                cDrawPicture.m_strData(i) = sr.ReadLine()
            Loop
            sr.Close()
            sr = Nothing
        Catch
            If Not sr Is Nothing Then
                sr.Close()
                sr = Nothing
            End If
            cDrawPicture.m_strData = Nothing
            Return False
        End Try
        Try
            i = 1 'RegWordVersionの設定
            ReadCover(VerName, i) '1から始まる
            mFileOpenNewest.CheckCoverVar()
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Buffers the rest of an already opened file the same way as StreamCoverFormatSetting, reading
    ''' with LineInput after the version field the caller read, then parses from position 1 with
    ''' ReadCover. The file is closed here on both paths.
    ''' </summary>
    Private Function NewCoverFormatSetting(intFileNO As Integer, VerName As String)

        Dim i As Integer
        Dim k As Integer
        Try
            i = 0
            Do Until EOF(intFileNO)
                i = i + 1
                ReDim Preserve cDrawPicture.m_strData(i)
                cDrawPicture.m_strData(i) = LineInput(intFileNO)
            Loop

            FileClose(intFileNO)
        Catch
            FileClose(intFileNO)
            cDrawPicture.m_strData = Nothing
            Return False
        End Try
        Try
            k = 1 'RegWordVersionの設定
            ReadCover(VerName, k) '1から始まる
            Return True
        Catch
            cDrawPicture.m_strData = Nothing
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Parses cover settings from cDrawPicture.m_strData starting at k, in WriteCover's order:
    ''' title index, ten show flags, count-prefixed title candidates, count-prefixed item
    ''' candidates, ten item indices, ten content texts and eighteen formatting indices. Texts go
    ''' through GetShiftJISWordText with no explicit increment of k afterwards, so positions stay
    ''' aligned only if that call moves k past each text and its separator. The buffer is cleared at
    ''' the end.
    ''' </summary>
    Public Function ReadCover(VerName As String, k As Integer) As Boolean
        Dim i As Integer
        Dim tmpCoverKen As Integer

        CoverTitleIndex = Val(cDrawPicture.m_strData(k)) 'タイトルインデックス
        k = k + 1
        For i = 0 To 9
            FlagCoverShowCheck(i) = CBool(cDrawPicture.m_strData(k))
            k = k + 1
        Next i
        tmpCoverKen = Val(cDrawPicture.m_strData(k))
        k = k + 1
        ' A count of 0 leaves CoverTitleCandidates as it was instead of emptying it; the item
        ' candidates below follow the same rule.
        If tmpCoverKen > 0 Then
            ReDim CoverTitleCandidates(tmpCoverKen - 1)
        End If
        For i = 0 To tmpCoverKen - 1
            CoverTitleCandidates(i) = cDrawPicture.GetShiftJISWordText(k, VerName)
        Next i
        '項目候補
        tmpCoverKen = Val(cDrawPicture.m_strData(k)) '項目の数を取得（項目候補の数をセット）
        k = k + 1
        If tmpCoverKen > 0 Then
            ReDim CoverItemCandidates(tmpCoverKen - 1)
        End If
        For i = 0 To tmpCoverKen - 1
            CoverItemCandidates(i) = cDrawPicture.GetShiftJISWordText(k, VerName)
        Next i
        '項目インデックス
        For i = 0 To 9
            CoverItemIndex(i) = Val(cDrawPicture.m_strData(k))
            k = k + 1
        Next i

        '内容
        For i = 0 To 9
            CoverContents(i) = cDrawPicture.GetShiftJISWordText(k, VerName)
        Next i


        CoverOuterLineIndex = Val(cDrawPicture.m_strData(k))
        k = k + 1
        CoverOuterLineBoldIndex = Val(cDrawPicture.m_strData(k))
        k = k + 1
        CoverTitleFontNameIndex = Val(cDrawPicture.m_strData(k))
        k = k + 1
        CoverTitleFontSizeIndex = Val(cDrawPicture.m_strData(k))
        k = k + 1
        CoverTitleFontBoldIndex = Val(cDrawPicture.m_strData(k))
        k = k + 1
        CoverTitleUnderLineIndex = Val(cDrawPicture.m_strData(k))
        k = k + 1
        CoverItemFontNameIndex = Val(cDrawPicture.m_strData(k))
        k = k + 1
        CoverItemFontSizeIndex = Val(cDrawPicture.m_strData(k))
        k = k + 1
        CoverItemFontBoldIndex = Val(cDrawPicture.m_strData(k))
        k = k + 1
        CoverItemAlignIndex = Val(cDrawPicture.m_strData(k))
        k = k + 1
        CoverItemWidthIndex = Val(cDrawPicture.m_strData(k))
        k = k + 1
        CoverItemUnderLineIndex = Val(cDrawPicture.m_strData(k))
        k = k + 1
        CoverContentsFontNameIndex = Val(cDrawPicture.m_strData(k))
        k = k + 1
        CoverContentsFontSizeIndex = Val(cDrawPicture.m_strData(k))
        k = k + 1
        CoverContentsFontBoldIndex = Val(cDrawPicture.m_strData(k))
        k = k + 1
        CoverContentsAlignIndex = Val(cDrawPicture.m_strData(k))
        k = k + 1
        CoverContentsWidthIndex = Val(cDrawPicture.m_strData(k))
        k = k + 1
        CoverContentsUnderLineIndex = Val(cDrawPicture.m_strData(k))
        k = k + 1
        mFileOpenNewest.CheckCoverVar()
        cDrawPicture.m_strData = Nothing
    End Function

    ''' <summary>
    ''' Writes cover settings in the order ReadCover parses them. Each candidate list gets a count
    ''' line first, and every text is passed through mFileSave.CheckstrText and followed by a
    ''' separator line. ReadCover reads exactly ten show flags, ten item indices and ten contents,
    ''' so a file round-trips only when those arrays have upper bound 9.
    ''' </summary>
    Public Sub WriteCover(sw As System.IO.StreamWriter, tmpCoverInfo As CoverInfo)
        Dim i As Integer

        With sw
            .WriteLine(tmpCoverInfo.CoverTitleIndex)
            For i = 0 To cDrawPicture.GetUbound(tmpCoverInfo.FlagCoverShowCheck, 0)
                .WriteLine(tmpCoverInfo.FlagCoverShowCheck(i))
            Next
            ' The count is the upper bound plus one, so a list of three candidates, upper bound 2,
            ' writes 3 and ReadCover then reads three texts.
            .WriteLine(cDrawPicture.GetUbound(tmpCoverInfo.emCoverTitleCandidates, 0) + 1)
            For i = 0 To cDrawPicture.GetUbound(tmpCoverInfo.emCoverTitleCandidates, 0)
                .WriteLine(mFileSave.CheckstrText(tmpCoverInfo.emCoverTitleCandidates(i)))
                .WriteLine("###############")
            Next
            .WriteLine(cDrawPicture.GetUbound(tmpCoverInfo.emCoverItemCandidates, 0) + 1)
            For i = 0 To cDrawPicture.GetUbound(tmpCoverInfo.emCoverItemCandidates, 0)
                .WriteLine(mFileSave.CheckstrText(tmpCoverInfo.emCoverItemCandidates(i)))
                .WriteLine("###############")
            Next
            For i = 0 To cDrawPicture.GetUbound(tmpCoverInfo.CoverItemIndex, 0)
                .WriteLine(tmpCoverInfo.CoverItemIndex(i))
            Next

            For i = 0 To cDrawPicture.GetUbound(tmpCoverInfo.CoverContents, 0)
                .WriteLine(mFileSave.CheckstrText(tmpCoverInfo.CoverContents(i)))
                .WriteLine("###############")
            Next
            .WriteLine(tmpCoverInfo.OuterlineIndex)
            .WriteLine(tmpCoverInfo.OuterlineBoldIndex)
            .WriteLine(tmpCoverInfo.TitleFontNameIndex)
            .WriteLine(tmpCoverInfo.TitleFontSizeIndex)
            .WriteLine(tmpCoverInfo.TitleFontBoldIndex)
            .WriteLine(tmpCoverInfo.TitleUnderlineIndex)
            .WriteLine(tmpCoverInfo.ItemFontNameIndex)
            .WriteLine(tmpCoverInfo.ItemFontSizeIndex)
            .WriteLine(tmpCoverInfo.ItemFontBoldIndex)
            .WriteLine(tmpCoverInfo.ItemAlignIndex)
            .WriteLine(tmpCoverInfo.ItemWidthIndex)
            .WriteLine(tmpCoverInfo.ItemUnderlineIndex)
            .WriteLine(tmpCoverInfo.ContentsFontNameIndex)
            .WriteLine(tmpCoverInfo.ContentsFontSizeIndex)
            .WriteLine(tmpCoverInfo.ContentsFontBoldIndex)
            .WriteLine(tmpCoverInfo.ContentsAlignIndex)
            .WriteLine(tmpCoverInfo.ContentsWidthIndex)
            .WriteLine(tmpCoverInfo.ContentsUnderlineIndex)
        End With

    End Sub

    ''' <summary>
    ''' Parses registered words from cDrawPicture.m_strData starting at k, choosing one of three
    ''' layouts by VerName. From ProVer3.01.38: words column by column with rows from 1, then group
    ''' names, then one show flag per line. Between ProVer3.01.36 and ProVer3.01.37: the same
    ''' without flags. Older files: six fixed group names and a block of three columns by fifteen
    ''' rows. The buffer is released at the end.
    ''' </summary>
    Public Sub ReadRegWord(VerName As String, k As Integer, ByRef tmpRegWordArray(,) As String, ByRef tmpRegWordGroupName As String(), ByRef tmpFlagGroupListShow() As Boolean)
        Dim j As Integer
        Dim i As Integer

        If mFileSave.IsVersionNameOver(VerName, "ProVer3.01.38", String.Empty) Then
            For j = 0 To cDrawPicture.GetUbound(tmpRegWordArray, 1)
                For i = 1 To cDrawPicture.GetUbound(tmpRegWordArray, 0)
                    ' k advances only inside GetShiftJISWordText here; the flag loop below
                    ' increments it itself because each flag is a single plain line.
                    tmpRegWordArray(i, j) = cDrawPicture.GetShiftJISWordText(k, VerName)
                Next
            Next
            For i = 0 To cDrawPicture.GetUbound(tmpRegWordGroupName, 0)
                tmpRegWordGroupName(i) = cDrawPicture.GetShiftJISWordText(k, VerName)
            Next
            For i = 0 To cDrawPicture.GetUbound(tmpFlagGroupListShow, 0)
                tmpFlagGroupListShow(i) = CBool(cDrawPicture.m_strData(k))
                k = k + 1
            Next
        ElseIf mFileSave.IsVersionNameOver(VerName, "ProVer3.01.36", "ProVer3.01.37") Then
            For j = 0 To cDrawPicture.GetUbound(tmpRegWordArray, 1)
                For i = 1 To cDrawPicture.GetUbound(tmpRegWordArray, 0)
                    tmpRegWordArray(i, j) = cDrawPicture.GetShiftJISWordText(k, VerName)
                Next
            Next
            For i = 0 To cDrawPicture.GetUbound(tmpRegWordGroupName, 0)
                tmpRegWordGroupName(i) = cDrawPicture.GetShiftJISWordText(k, VerName)
            Next
        Else '一番古いタイプ
            ' Files in this layout carry no group names, so six fixed names are assigned;
            ' tmpRegWordGroupName must have at least six entries.
            tmpRegWordGroupName(0) = "グループA"
            tmpRegWordGroupName(1) = "グループB"
            tmpRegWordGroupName(2) = "グループC"
            tmpRegWordGroupName(3) = "グループD"
            tmpRegWordGroupName(4) = "グループE"
            tmpRegWordGroupName(5) = "グループF"
            ' The word array is cleared first, using the bounds of cPublicVar.RegWordArray, so
            ' cells outside the three-by-fifteen block end up empty instead of keeping earlier
            ' words.
            For j = 0 To cDrawPicture.GetUbound(cPublicVar.RegWordArray, 1)
                For i = 1 To cDrawPicture.GetUbound(cPublicVar.RegWordArray, 0)
                    tmpRegWordArray(i, j) = String.Empty
                Next
            Next
            For j = 0 To 2
                For i = 1 To 15
                    tmpRegWordArray(i, j) = cDrawPicture.GetShiftJISWordText(k, VerName)
                Next
            Next
        End If
        cDrawPicture.m_strData = Nothing
    End Sub
    ''' <summary>
    ''' Writes the newest registered-word layout that ReadRegWord parses: each word followed by a
    ''' separator line, column by column starting at row 1, then each group name with a separator,
    ''' then the show flags as True or False, one per line. Header and version lines are left to the
    ''' caller.
    ''' </summary>
    Public Sub WriteRegWord(sw As System.IO.StreamWriter, tmpRegWordArray(,) As String, tmpRegWordGroupName() As String, tmpFlagGroupListShow() As Boolean)
        Dim sheetCounter As Integer
        Dim j As Integer
        Dim CurrentRow As Integer

        For sheetCounter = 0 To cDrawPicture.GetUbound(tmpRegWordArray, 1)
            For CurrentRow = 1 To cDrawPicture.GetUbound(tmpRegWordArray, 0)
                sw.WriteLine(mFileSave.CheckstrText(tmpRegWordArray(CurrentRow, sheetCounter)))
                sw.WriteLine("###############")
            Next
        Next
        For sheetCounter = 0 To cDrawPicture.GetUbound(tmpRegWordGroupName, 0)
            sw.WriteLine(mFileSave.CheckstrText(tmpRegWordGroupName(sheetCounter)))
            sw.WriteLine("###############")
        Next
        For j = 0 To cDrawPicture.GetUbound(tmpFlagGroupListShow, 0)
            sw.WriteLine(tmpFlagGroupListShow(j).ToString)
        Next

    End Sub
#End Region

#Region "ShortcutKey.ini"
    ''' <summary>
    ''' Reads (m+1)×(n+1) key codes, one per line, row by row into emShortCutKeysArray, using Val
    ''' for the numeric code. If a read raises, False is returned and the entries already filled
    ''' stay as read.
    ''' </summary>
    Public Function ReadShortCutKeys(VerName As String, sr As System.IO.StreamReader, _
                                     ByRef emShortCutKeysArray(,) As Keys, m As Integer, n As Integer) As Boolean
        Dim tmpKeyID As Keys
        Dim i As Integer
        Dim j As Integer

        For i = 0 To m
            For j = 0 To n
                Try
                    tmpKeyID = Val(sr.ReadLine())
                Catch
                    Return False
                End Try
                emShortCutKeysArray(i, j) = tmpKeyID
            Next
        Next
        Return True
    End Function
    ''' <summary>
    ''' Writes every key code row by row as its integer value, the order and form ReadShortCutKeys
    ''' expects when called with m and n equal to the two upper bounds.
    ''' </summary>
    Public Sub WriteShortCutKeys(sw As System.IO.StreamWriter, tmpShortCutKeysArray(,) As Keys)
        Dim i As Integer
        Dim j As Integer

        With sw
            For i = 0 To cDrawPicture.GetUbound(tmpShortCutKeysArray, 0)
                For j = 0 To cDrawPicture.GetUbound(tmpShortCutKeysArray, 1)
                    .WriteLine(CInt(tmpShortCutKeysArray(i, j)).ToString)
                Next
            Next
        End With

    End Sub

#End Region

#Region "LayoutWithSetting.tan"
    ''' <summary>
    ''' Reads the body of a layout settings file, after its version line, into shared layout state.
    ''' The next six values go either to the m_ working variables or to LayoutSetting, depending on
    ''' FlagSetting. Then come margins and numbering settings, the per-style block, the user paper
    ''' size, and trailing blocks added in later versions. The core sections must be present and a
    ''' bad line raises to the caller; the trailing blocks are wrapped in Try so older or shorter
    ''' files load with defaults or prior values.
    ''' </summary>
    Public Sub ReadLayout(VerName As String, sr As System.IO.StreamReader, FlagSetting As Boolean)
        Dim P As Integer
        Dim Q As Integer
        Dim R As Integer
        Dim i As Integer
        Dim LineData As String
        '######################################################################

        With sr
            ' The first line is the layout name WriteLayout puts there; it is read only to move
            ' past it. Up to the per-style block the body is 1 + 6 + 40 margin lines + 70
            ' numbering lines = 117 lines.
            LineData = .ReadLine
            If FlagSetting Then 'レイアウト設定
                m_FlagTYArray = CBool(.ReadLine)
                m_FlagPaperSize = Val(.ReadLine)
                m_TYFlag = Val(.ReadLine)
                m_FlagSelectedPaper = Val(.ReadLine)
                m_SelectedPicSheetNum = Val(.ReadLine)
                m_SelectedTabNum = Val(.ReadLine)
            Else
                ' With FlagSetting False the same six values go to LayoutSetting, and the m_
                ' variables stay as they were.
                LayoutSetting.emFlagTYArray = CBool(.ReadLine)
                LayoutSetting.emFlagPaperSize = Val(.ReadLine)
                LayoutSetting.emTYFlag = Val(.ReadLine)
                LayoutSetting.emFlagSelectedPaper = Val(.ReadLine)
                LayoutSetting.emSelectedPicSheetNum = Val(.ReadLine)
                LayoutSetting.emSelectedTabNum = Val(.ReadLine)
            End If

            'マージン
            For i = 0 To 9
                Lmargin(i) = Val(.ReadLine)
            Next i
            For i = 0 To 9
                Rmargin(i) = Val(.ReadLine)
            Next i
            For i = 0 To 9
                Umargin(i) = Val(.ReadLine)
            Next i
            For i = 0 To 9
                Dmargin(i) = Val(.ReadLine)
            Next i
            For i = 0 To 9
                tmNumberInfomation(i).tmFlagShowNumber = CBool(.ReadLine)
            Next i
            For i = 0 To 9
                tmNumberInfomation(i).tmFlagTBSelect = CBool(.ReadLine)
            Next i
            For i = 0 To 9
                tmNumberInfomation(i).tmFlagPosition = Val(.ReadLine)
            Next i
            For i = 0 To 9
                tmNumberInfomation(i).tmTBSpace = Val(.ReadLine)
            Next i
            For i = 0 To 9
                tmNumberInfomation(i).tmLRSpace = Val(.ReadLine)
            Next i
            For i = 0 To 9
                tmNumberInfomation(i).tmNumFontName = Val(.ReadLine)
            Next i
            For i = 0 To 9
                tmNumberInfomation(i).tmNumFontSize = Val(.ReadLine)
            Next i

            ' The per-style block is ordered by first index, then third, then second. Each of the
            ' 40 first/third pairs holds 6 names, 6×22 layout values, 6×5 picture-font values, 6×4
            ' caption values, 6 show flags, four fonts of 6×10 values and 6×10 numbering values:
            ' 6+132+30+24+6+240+60 = 498 lines, 19,920 in all. Adding or moving a field shifts
            ' everything after it, so WriteLayout must change in step.
            For P = 0 To 3
                For R = 0 To 9
                    For Q = 0 To 5
                        tmLayoutName(P, Q, R) = .ReadLine
                    Next
                    For Q = 0 To 5
                        tmStyle(P, Q, R).tmTatenum = Val(.ReadLine)
                        tmStyle(P, Q, R).tmYokonum = Val(.ReadLine)
                        tmStyle(P, Q, R).tmHeadH = Val(.ReadLine)
                        tmStyle(P, Q, R).tmFootH = Val(.ReadLine)
                        tmStyle(P, Q, R).tmTitleH = Val(.ReadLine)
                        tmStyle(P, Q, R).tmCommentH = Val(.ReadLine)
                        tmStyle(P, Q, R).tmHPV = Val(.ReadLine)
                        tmStyle(P, Q, R).tmFPV = Val(.ReadLine)
                        tmStyle(P, Q, R).tmPPV = Val(.ReadLine)
                        tmStyle(P, Q, R).tmPPH = Val(.ReadLine)
                        tmStyle(P, Q, R).tmPCV = Val(.ReadLine)
                        tmStyle(P, Q, R).tmPCH = Val(.ReadLine)
                        tmStyle(P, Q, R).tmnRatio = Val(.ReadLine)
                        tmStyle(P, Q, R).tmPhotoMin = Val(.ReadLine)
                        tmStyle(P, Q, R).tmCommentMinW = Val(.ReadLine)
                        tmStyle(P, Q, R).tmCommentMaxW = Val(.ReadLine)
                        tmStyle(P, Q, R).tmFlagTitle = CBool(.ReadLine)
                        tmStyle(P, Q, R).tmFlagComment = CBool(.ReadLine)
                        tmStyle(P, Q, R).tmFlagHeader = CBool(.ReadLine)
                        tmStyle(P, Q, R).tmFlagFooter = CBool(.ReadLine)
                        tmStyle(P, Q, R).tmYohakuShow = CBool(.ReadLine)
                        tmStyle(P, Q, R).tmKeisenShow = CBool(.ReadLine)

                    Next
                    For Q = 0 To 5
                        tmStyle(P, Q, R).tmPicFont.tmFontName = Val(.ReadLine)
                        tmStyle(P, Q, R).tmPicFont.tmFontSize = Val(.ReadLine)
                        tmStyle(P, Q, R).tmPicFont.tmStyle1 = Val(.ReadLine)
                        tmStyle(P, Q, R).tmPicFont.tmStyle2 = Val(.ReadLine)
                        tmStyle(P, Q, R).tmPicFont.tmStyleColor = Val(.ReadLine)
                    Next
                    For Q = 0 To 5
                        tmStyle(P, Q, R).tmMamezuFont.tmStyle1 = Val(.ReadLine)
                        tmStyle(P, Q, R).tmMamezuFont.tmStyle2 = Val(.ReadLine)
                        tmStyle(P, Q, R).tmMamezuFont.tmStyleColor = Val(.ReadLine)
                        tmStyle(P, Q, R).tmMamezuFont.tmAlignH = Val(.ReadLine)
                    Next
                    For Q = 0 To 5
                        tmStyle(P, Q, R).tmMamezuShow = CBool(.ReadLine)
                    Next
                    For Q = 0 To 5
                        tmStyle(P, Q, R).tmTitleFont.tmFontName = Val(.ReadLine)
                        tmStyle(P, Q, R).tmTitleFont.tmFontBold = CBool(.ReadLine)
                        tmStyle(P, Q, R).tmTitleFont.tmFontSize = Val(.ReadLine)
                        tmStyle(P, Q, R).tmTitleFont.tmFontColor = Val(.ReadLine)
                        tmStyle(P, Q, R).tmTitleFont.tmAlignH = Val(.ReadLine)
                        tmStyle(P, Q, R).tmTitleFont.tmAlignV = Val(.ReadLine)
                        tmStyle(P, Q, R).tmTitleFont.tmULine = CBool(.ReadLine)
                        tmStyle(P, Q, R).tmTitleFont.tmStyle1 = Val(.ReadLine)
                        tmStyle(P, Q, R).tmTitleFont.tmStyle2 = Val(.ReadLine)
                        tmStyle(P, Q, R).tmTitleFont.tmStyleColor = Val(.ReadLine)
                    Next
                    For Q = 0 To 5
                        tmStyle(P, Q, R).tmCommentFont.tmFontName = Val(.ReadLine)
                        tmStyle(P, Q, R).tmCommentFont.tmFontBold = CBool(.ReadLine)
                        tmStyle(P, Q, R).tmCommentFont.tmFontSize = Val(.ReadLine)
                        tmStyle(P, Q, R).tmCommentFont.tmFontColor = Val(.ReadLine)
                        tmStyle(P, Q, R).tmCommentFont.tmAlignH = Val(.ReadLine)
                        tmStyle(P, Q, R).tmCommentFont.tmAlignV = Val(.ReadLine)
                        tmStyle(P, Q, R).tmCommentFont.tmULine = CBool(.ReadLine)
                        tmStyle(P, Q, R).tmCommentFont.tmStyle1 = Val(.ReadLine)
                        tmStyle(P, Q, R).tmCommentFont.tmStyle2 = Val(.ReadLine)
                        tmStyle(P, Q, R).tmCommentFont.tmStyleColor = Val(.ReadLine)
                    Next
                    For Q = 0 To 5
                        tmStyle(P, Q, R).tmHeaderFont.tmFontName = Val(.ReadLine)
                        tmStyle(P, Q, R).tmHeaderFont.tmFontBold = CBool(.ReadLine)
                        tmStyle(P, Q, R).tmHeaderFont.tmFontSize = Val(.ReadLine)
                        tmStyle(P, Q, R).tmHeaderFont.tmFontColor = Val(.ReadLine)
                        tmStyle(P, Q, R).tmHeaderFont.tmAlignH = Val(.ReadLine)
                        tmStyle(P, Q, R).tmHeaderFont.tmAlignV = Val(.ReadLine)
                        tmStyle(P, Q, R).tmHeaderFont.tmULine = CBool(.ReadLine)
                        tmStyle(P, Q, R).tmHeaderFont.tmStyle1 = Val(.ReadLine)
                        tmStyle(P, Q, R).tmHeaderFont.tmStyle2 = Val(.ReadLine)
                        tmStyle(P, Q, R).tmHeaderFont.tmStyleColor = Val(.ReadLine)
                    Next
                    For Q = 0 To 5
                        tmStyle(P, Q, R).tmFooterFont.tmFontName = Val(.ReadLine)
                        tmStyle(P, Q, R).tmFooterFont.tmFontBold = CBool(.ReadLine)
                        tmStyle(P, Q, R).tmFooterFont.tmFontSize = Val(.ReadLine)
                        tmStyle(P, Q, R).tmFooterFont.tmFontColor = Val(.ReadLine)
                        tmStyle(P, Q, R).tmFooterFont.tmAlignH = Val(.ReadLine)
                        tmStyle(P, Q, R).tmFooterFont.tmAlignV = Val(.ReadLine)
                        tmStyle(P, Q, R).tmFooterFont.tmULine = CBool(.ReadLine)
                        tmStyle(P, Q, R).tmFooterFont.tmStyle1 = Val(.ReadLine)
                        tmStyle(P, Q, R).tmFooterFont.tmStyle2 = Val(.ReadLine)
                        tmStyle(P, Q, R).tmFooterFont.tmStyleColor = Val(.ReadLine)
                    Next
                    ' These ten values per style are the same fields ReadAndSetInitialInfo copies
                    ' from InitialInfo.ini, so a later call to it overwrites them for entries that
                    ' file marks as set.
                    For Q = 0 To 5
                        tmStyle(P, Q, R).tmTitleShowSelect = Val(.ReadLine)
                        tmStyle(P, Q, R).tmCommentShowSelect = Val(.ReadLine)
                        tmStyle(P, Q, R).tmFileExtention = Val(.ReadLine)
                        tmStyle(P, Q, R).tmPictureDateFormat = Val(.ReadLine)
                        tmStyle(P, Q, R).tmFlagDatePrefix = CBool(.ReadLine)
                        tmStyle(P, Q, R).tmstrDatePrefix = .ReadLine
                        tmStyle(P, Q, R).tmstrPicNumFormatLeft = .ReadLine
                        tmStyle(P, Q, R).tmstrPicNumFormatRight = .ReadLine
                        tmStyle(P, Q, R).tmPicStartNum = Val(.ReadLine)
                        tmStyle(P, Q, R).tmPicNumFormat = Val(.ReadLine)
                    Next
                Next
            Next

            ' The user paper name and size follow the per-style block in every version.
            m_UserPaperName = .ReadLine
            mUserTate = Val(.ReadLine)
            mUserYoko = Val(.ReadLine)
            ' An empty Catch: if the data runs out or a line fails here, entries already read keep
            ' their new values and the rest keep what they held before.
            Try
                For P = 0 To 3
                    For R = 0 To 9
                        For Q = 0 To 5
                            tmStyle(P, Q, R).tmKeisenStyle2 = Val(.ReadLine)
                        Next
                    Next
                Next
            Catch
            End Try

            Try
                For P = 0 To 3
                    For R = 0 To 9
                        For Q = 0 To 5
                            tmStyle(P, Q, R).tmTitleAutoSize = CBool(.ReadLine)
                        Next
                    Next
                Next
            Catch
            End Try
            Try
                ' Logo settings exist from ProVer3.01.12 on; for older files each logo is hidden,
                ' centred, and sized to the header or footer height read above.
                If mFileSave.IsVersionNameOver(VerName, "ProVer3.01.12", String.Empty) Then
                    Try
                        For P = 0 To 3
                            For R = 0 To 9
                                For Q = 0 To 5
                                    tmStyle(P, Q, R).tmHeaderLogoinfo.LogoHeight = Val(.ReadLine())
                                    tmStyle(P, Q, R).tmHeaderLogoinfo.FlagShow = CBool(.ReadLine())
                                    tmStyle(P, Q, R).tmHeaderLogoinfo.AlignH = Val(.ReadLine())
                                    tmStyle(P, Q, R).tmHeaderLogoinfo.AlignV = Val(.ReadLine())
                                    tmStyle(P, Q, R).tmFooterLogoinfo.LogoHeight = Val(.ReadLine())
                                    tmStyle(P, Q, R).tmFooterLogoinfo.FlagShow = CBool(.ReadLine())
                                    tmStyle(P, Q, R).tmFooterLogoinfo.AlignH = Val(.ReadLine())
                                    tmStyle(P, Q, R).tmFooterLogoinfo.AlignV = Val(.ReadLine())
                                Next
                            Next
                        Next
                    Catch
                    End Try
                Else
                    For P = 0 To 3
                        For R = 0 To 9
                            For Q = 0 To 5
                                ' Example: a style with tmHeadH 20 gets a header logo height of
                                ' 20.
                                tmStyle(P, Q, R).tmHeaderLogoinfo.LogoHeight = tmStyle(P, Q, R).tmHeadH
                                tmStyle(P, Q, R).tmHeaderLogoinfo.FlagShow = False
                                tmStyle(P, Q, R).tmHeaderLogoinfo.AlignH = mObjectCommon.nAlignH.mm_Center
                                tmStyle(P, Q, R).tmHeaderLogoinfo.AlignV = mObjectCommon.nAlignV.mm_vCenter
                                tmStyle(P, Q, R).tmFooterLogoinfo.LogoHeight = tmStyle(P, Q, R).tmFootH
                                tmStyle(P, Q, R).tmFooterLogoinfo.FlagShow = False
                                tmStyle(P, Q, R).tmFooterLogoinfo.AlignH = mObjectCommon.nAlignH.mm_Center
                                tmStyle(P, Q, R).tmFooterLogoinfo.AlignV = mObjectCommon.nAlignV.mm_vCenter
                            Next
                        Next
                    Next
                End If
            Catch
            End Try
            ' tmPTV arrives with ProVer3.04.23 and tmTCV with ProVer3.04.24; tmTCV is read only
            ' when tmPTV was expected as well. Whatever is missing or fails to parse is set to 1
            ' for every style.
            If mFileSave.IsVersionNameOver(VerName, "ProVer3.04.23", String.Empty) Then
                Try
                    For P = 0 To 3
                        For R = 0 To 9
                            For Q = 0 To 5
                                tmStyle(P, Q, R).tmPTV = Val(.ReadLine())
                            Next
                        Next
                    Next
                Catch
                    For P = 0 To 3
                        For R = 0 To 9
                            For Q = 0 To 5
                                tmStyle(P, Q, R).tmPTV = 1
                            Next
                        Next
                    Next
                End Try
                If mFileSave.IsVersionNameOver(VerName, "ProVer3.04.24", String.Empty) Then
                    Try
                        For P = 0 To 3
                            For R = 0 To 9
                                For Q = 0 To 5
                                    tmStyle(P, Q, R).tmTCV = Val(.ReadLine())
                                Next
                            Next
                        Next
                    Catch
                        For P = 0 To 3
                            For R = 0 To 9
                                For Q = 0 To 5
                                    tmStyle(P, Q, R).tmTCV = 1
                                Next
                            Next
                        Next
                    End Try
                Else
                    For P = 0 To 3
                        For R = 0 To 9
                            For Q = 0 To 5
                                tmStyle(P, Q, R).tmTCV = 1
                            Next
                        Next
                    Next

                End If
            Else
                For P = 0 To 3
                    For R = 0 To 9
                        For Q = 0 To 5
                            tmStyle(P, Q, R).tmPTV = 1
                        Next
                    Next
                Next
                For P = 0 To 3
                    For R = 0 To 9
                        For Q = 0 To 5
                            tmStyle(P, Q, R).tmTCV = 1
                        Next
                    Next
                Next
            End If
            Try
                ' Header and footer auto-size flags exist from ProVer3.06.15; for older files, or
                ' when reading fails, both are False for every style.
                If mFileSave.IsVersionNameOver(VerName, "ProVer3.06.15", String.Empty) Then
                    Try
                        For P = 0 To 3
                            For R = 0 To 9
                                For Q = 0 To 5
                                    tmStyle(P, Q, R).tmHeaderAutoSize = CBool(.ReadLine())
                                    tmStyle(P, Q, R).tmFooterAutoSize = CBool(.ReadLine())
                                Next
                            Next
                        Next
                    Catch
                        For P = 0 To 3
                            For R = 0 To 9
                                For Q = 0 To 5
                                    tmStyle(P, Q, R).tmHeaderAutoSize = False
                                    tmStyle(P, Q, R).tmFooterAutoSize = False
                                Next
                            Next
                        Next
                    End Try
                Else
                    For P = 0 To 3
                        For R = 0 To 9
                            For Q = 0 To 5
                                tmStyle(P, Q, R).tmHeaderAutoSize = False
                                tmStyle(P, Q, R).tmFooterAutoSize = False
                            Next
                        Next
                    Next
                End If
            Catch
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Writes a layout body in the order ReadLayout reads it. The first line is tmpLayoutName,
    ''' which ReadLayout skips, and the next six come from the parameters; everything else comes
    ''' from shared layout state. Every trailing block is written unconditionally, so a file saved
    ''' here holds all the optional blocks ReadLayout checks version names for. The version line
    ''' itself is written by StreamWriteLayoutSettingFile.
    ''' </summary>
    Public Sub WriteLayout(
        sw As System.IO.StreamWriter,
        tmpLayoutName As String,
        tmpFlagTYArray As Boolean,
        tmpFlagPaperSize As Integer,
        tmpTYFlag As Integer,
        tmpFlagSelectedPaper As Integer,
        tmpSelectedPicSheetNum As Integer,
        tmpSelectedTabNum As Integer)
        Dim P As Integer
        Dim Q As Integer
        Dim R As Integer
        Dim i As Integer
        Dim tmpLayoutFont As LayoutFont

        With sw
            .WriteLine(tmpLayoutName)
            .WriteLine(tmpFlagTYArray.ToString)
            .WriteLine(tmpFlagPaperSize)
            .WriteLine(tmpTYFlag.ToString)
            .WriteLine(tmpFlagSelectedPaper.ToString)
            .WriteLine(tmpSelectedPicSheetNum.ToString)
            .WriteLine(tmpSelectedTabNum.ToString)

            For i = 0 To 9
                .WriteLine(Lmargin(i).ToString)
            Next i
            For i = 0 To 9
                .WriteLine(Rmargin(i).ToString)
            Next i
            For i = 0 To 9
                .WriteLine(Umargin(i).ToString)
            Next i
            For i = 0 To 9
                .WriteLine(Dmargin(i).ToString)
            Next i
            For i = 0 To 9
                .WriteLine(tmNumberInfomation(i).tmFlagShowNumber.ToString)
            Next i
            For i = 0 To 9
                .WriteLine(tmNumberInfomation(i).tmFlagTBSelect.ToString)
            Next i
            For i = 0 To 9
                .WriteLine(tmNumberInfomation(i).tmFlagPosition.ToString)
            Next i
            For i = 0 To 9
                .WriteLine(tmNumberInfomation(i).tmTBSpace.ToString)
            Next i
            For i = 0 To 9
                .WriteLine(tmNumberInfomation(i).tmLRSpace.ToString)
            Next i
            For i = 0 To 9
                .WriteLine(tmNumberInfomation(i).tmNumFontName.ToString)
            Next i
            For i = 0 To 9
                .WriteLine(tmNumberInfomation(i).tmNumFontSize.ToString)
            Next i

            For P = 0 To 3
                For R = 0 To 9
                    For Q = 0 To 5
                        .WriteLine(tmLayoutName(P, Q, R))
                    Next
                    For Q = 0 To 5
                        .WriteLine(tmStyle(P, Q, R).tmTatenum.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmYokonum.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmHeadH.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmFootH.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmTitleH.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmCommentH.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmHPV.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmFPV.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmPPV.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmPPH.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmPCV.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmPCH.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmnRatio.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmPhotoMin.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmCommentMinW.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmCommentMaxW.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmFlagTitle.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmFlagComment.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmFlagHeader.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmFlagFooter.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmYohakuShow.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmKeisenShow.ToString)
                    Next
                    For Q = 0 To 5
                        .WriteLine(tmStyle(P, Q, R).tmPicFont.tmFontName.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmPicFont.tmFontSize.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmPicFont.tmStyle1.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmPicFont.tmStyle2.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmPicFont.tmStyleColor.ToString)
                    Next
                    For Q = 0 To 5
                        .WriteLine(tmStyle(P, Q, R).tmMamezuFont.tmStyle1.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmMamezuFont.tmStyle2.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmMamezuFont.tmStyleColor.ToString)
                        .WriteLine(CInt(tmStyle(P, Q, R).tmMamezuFont.tmAlignH).ToString)
                    Next
                    For Q = 0 To 5
                        .WriteLine(tmStyle(P, Q, R).tmMamezuShow.ToString)
                    Next
                    ' The four fonts share StreamWriteLayoutFont, whose ten-line order must match
                    ' the ten reads per font in ReadLayout.
                    For Q = 0 To 5
                        tmpLayoutFont = tmStyle(P, Q, R).tmTitleFont
                        StreamWriteLayoutFont(sw, tmpLayoutFont)
                    Next
                    For Q = 0 To 5
                        tmpLayoutFont = tmStyle(P, Q, R).tmCommentFont
                        StreamWriteLayoutFont(sw, tmpLayoutFont)
                    Next
                    For Q = 0 To 5
                        tmpLayoutFont = tmStyle(P, Q, R).tmHeaderFont
                        StreamWriteLayoutFont(sw, tmpLayoutFont)
                    Next
                    For Q = 0 To 5
                        tmpLayoutFont = tmStyle(P, Q, R).tmFooterFont
                        StreamWriteLayoutFont(sw, tmpLayoutFont)
                    Next
                    For Q = 0 To 5
                        .WriteLine(tmStyle(P, Q, R).tmTitleShowSelect.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmCommentShowSelect.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmFileExtention.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmPictureDateFormat.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmFlagDatePrefix.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmstrDatePrefix)
                        .WriteLine(tmStyle(P, Q, R).tmstrPicNumFormatLeft)
                        .WriteLine(tmStyle(P, Q, R).tmstrPicNumFormatRight)
                        .WriteLine(tmStyle(P, Q, R).tmPicStartNum.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmPicNumFormat.ToString)
                    Next
                Next
            Next

            .WriteLine(m_UserPaperName)
            .WriteLine(mUserTate.ToString)
            .WriteLine(mUserYoko.ToString)

            ' The trailing blocks follow in the order ReadLayout checks for them: rule style,
            ' title auto size, logos, tmPTV, tmTCV, then header and footer auto size.
            For P = 0 To 3
                For R = 0 To 9
                    For Q = 0 To 5
                        .WriteLine(tmStyle(P, Q, R).tmKeisenStyle2.ToString)
                    Next
                Next
            Next
            For P = 0 To 3
                For R = 0 To 9
                    For Q = 0 To 5
                        .WriteLine(tmStyle(P, Q, R).tmTitleAutoSize.ToString)
                    Next
                Next
            Next

            For P = 0 To 3
                For R = 0 To 9
                    For Q = 0 To 5
                        .WriteLine(tmStyle(P, Q, R).tmHeaderLogoinfo.LogoHeight.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmHeaderLogoinfo.FlagShow.ToString)
                        .WriteLine(CInt(tmStyle(P, Q, R).tmHeaderLogoinfo.AlignH).ToString)
                        .WriteLine(CInt(tmStyle(P, Q, R).tmHeaderLogoinfo.AlignV).ToString)
                        .WriteLine(tmStyle(P, Q, R).tmFooterLogoinfo.LogoHeight.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmFooterLogoinfo.FlagShow.ToString)
                        .WriteLine(CInt(tmStyle(P, Q, R).tmFooterLogoinfo.AlignH).ToString)
                        .WriteLine(CInt(tmStyle(P, Q, R).tmFooterLogoinfo.AlignV).ToString)
                    Next
                Next
            Next
            For P = 0 To 3
                For R = 0 To 9
                    For Q = 0 To 5
                        .WriteLine(tmStyle(P, Q, R).tmPTV.ToString)
                    Next
                Next
            Next
            For P = 0 To 3
                For R = 0 To 9
                    For Q = 0 To 5
                        .WriteLine(tmStyle(P, Q, R).tmTCV.ToString)
                    Next
                Next
            Next
            For P = 0 To 3
                For R = 0 To 9
                    For Q = 0 To 5
                        .WriteLine(tmStyle(P, Q, R).tmHeaderAutoSize.ToString)
                        .WriteLine(tmStyle(P, Q, R).tmFooterAutoSize.ToString)
                    Next
                Next
            Next
        End With
    End Sub

    ''' <summary>
    ''' Creates or replaces the layout file at strPath with the current version line followed by
    ''' WriteLayout's output. On an exception it shows the message in a message box and returns
    ''' False instead of rethrowing.
    ''' </summary>
    Public Function StreamWriteLayoutSettingFile(strPath As String, _
                                                 tmpLayoutName As String,
                                                 tmpFlagTYArray As Boolean,
                                                 tmpFlagPaperSize As Integer,
                                                 tmpTYFlag As Integer,
                                                 tmpFlagSelectedPaper As Integer,
                                                 tmpSelectedPicSheetNum As Integer,
                                                 tmpSelectedTabNum As Integer) As Boolean

        Dim sr As System.IO.StreamWriter = Nothing

        Try
            sr = New System.IO.StreamWriter(strPath, False, cAlbum1.GetPhotomasEncoding(strPath, cAlbum1.EnumFileReadOrSave.MM_FileSave))
            sr.WriteLine(mFileSave.NewVersion)
            WriteLayout(sr, tmpLayoutName, tmpFlagTYArray, tmpFlagPaperSize, tmpTYFlag, tmpFlagSelectedPaper, tmpSelectedPicSheetNum, tmpSelectedTabNum)
            sr.Close()
            sr = Nothing
            Return True
        Catch ex As Exception
            If Not sr Is Nothing Then
                sr.Close()
                sr = Nothing
            End If
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes one LayoutFont as ten lines: name, bold, size, colour, horizontal and vertical
    ''' alignment, underline, two style values and style colour.
    ''' </summary>
    Private Sub StreamWriteLayoutFont(sw As System.IO.StreamWriter, tmpLayoutFont As LayoutFont)
        With sw
            .WriteLine(tmpLayoutFont.tmFontName.ToString)
            .WriteLine(tmpLayoutFont.tmFontBold.ToString)
            .WriteLine(tmpLayoutFont.tmFontSize.ToString)
            .WriteLine(tmpLayoutFont.tmFontColor.ToString)
            .WriteLine(CStr(tmpLayoutFont.tmAlignH), .ToString)
            .WriteLine(CInt(tmpLayoutFont.tmAlignV).ToString)
            .WriteLine(tmpLayoutFont.tmULine.ToString)
            .WriteLine(tmpLayoutFont.tmStyle1.ToString)
            .WriteLine(tmpLayoutFont.tmStyle2.ToString)
            .WriteLine(tmpLayoutFont.tmStyleColor.ToString)
        End With
    End Sub

    ''' <summary>
    ''' Reads the version line, then the layout body through ReadLayout. Any exception returns False
    ''' without a message, possibly after ReadLayout has already changed part of the shared layout
    ''' state.
    ''' </summary>
    Public Function StreamReadLayoutSettingFile(strPath As String, FlagSetting As Boolean, FlagInitialSetting As Boolean) As Boolean
        Dim sr As System.IO.StreamReader = Nothing
        Dim VerName As String


        Try
            sr = New System.IO.StreamReader(strPath, cAlbum1.GetPhotomasEncoding(strPath, cAlbum1.EnumFileReadOrSave.MM_FileRead))
            VerName = sr.ReadLine
            ReadLayout(VerName, sr, FlagSetting)
            ' cDrawPicture.PublicVarInput runs only when FlagInitialSetting is set, after
            ' ReadLayout has finished and before the file is closed.
            If FlagInitialSetting Then
                cDrawPicture.PublicVarInput()
            End If
            sr.Close()
            sr = Nothing
            Return True
        Catch
            If Not sr Is Nothing Then
                sr.Close()
                sr = Nothing
            End If
            Return False
        End Try
    End Function

#End Region


End Module
End Namespace

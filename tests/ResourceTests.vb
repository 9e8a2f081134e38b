' Two tests check that the program's embedded resources can be read. The first creates each listed
' form by reflection on the UI thread and gathers every failure as a line of text, so one final
' assertion reports all broken forms at once instead of stopping at the first. The second writes
' the embedded default layout text to a file in a new folder, reads it with the program's layout
' reader, and checks values that the reader put into shared state.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET

    Public Class ResourceTests

        ' The forms of the program whose designer layout reads its resources (.resx): each is created
        ' as the program creates it (its parameterless constructor runs InitializeComponent).
        Private Shared ReadOnly DesignedForms As String() = {
            "ImageView", "LayoutSetting", "PicAdd", "frmAddGPSHelp", "frmAlbumAdd", "frmAlbumThumbnail",
            "frmAutoLevelCorrect", "frmAutoLevelCorrectCompare", "frmBKBoardAutoShapeDraw", "frmBKBoardSetting",
            "frmBKItemListEdit", "frmBKStyle", "frmBKStyleEdit", "frmCatalogInfo", "frmCommentInfoPicInfoFormat",
            "frmCover", "frmCoverItemAddOrInsert", "frmCoverItemEdit", "frmEasyResizeSetting", "frmFavoriteFolderEdit",
            "frmFormat", "frmHeaderFooterEdit", "frmInfo", "frmMakePanorama", "frmManualOverExposure",
            "frmObjectFormat", "frmOldVersionSave", "frmOneDriveNotice", "frmPanoramaSave", "frmPassword",
            "frmPhotomasterInfo", "frmPicInfoFormat", "frmPicRatio", "frmRegWord", "frmRegWordList", "frmRename",
            "frmSearchAndreplaceResult", "frmSearchResult", "frmSequencePageNumHelp", "frmSetBackUp",
            "frmSettingFileReadWrite", "frmTempFolder", "frmThumbNailPicEdit", "frmThumbNailRename",
            "frmThumbNailResize", "frmThumbNailResizedShow", "frmWhatisMeasure"}

        <Fact>
        Public Sub EveryDesignedFormLoadsItsResources()
            ' Each form type is looked up by name in the assembly that holds Thumbnail.
            Dim asm = GetType(Thumbnail).Assembly
            Dim failures As New List(Of String)
            TestSupport.Ui(Sub()
                               For Each name In DesignedForms
                                   Try
                                       ' Passing True for throwOnError makes a misspelled name
                                       ' throw and land in the failure list rather than return
                                       ' Nothing; the lookup also ignores case.
                                       Dim t = asm.GetType("FreePhotomasterPro.NET." & name, True, True)
                                       ' Passing True for nonPublic still finds a non-public
                                       ' parameterless constructor, and Using disposes each form
                                       ' before the next one is created.
                                       Using f = CType(Activator.CreateInstance(t, True), Form)
                                           f.CreateControl()
                                       End Using
                                   Catch ex As Exception
                                       ' Reflection wraps constructor exceptions in
                                       ' TargetInvocationException, so the inner one is reported
                                       ' because it names the real cause.
                                       Dim inner = If(TypeOf ex Is Reflection.TargetInvocationException, ex.InnerException, ex)
                                       failures.Add(name & ": " & inner.GetType().Name & " " & inner.Message)
                                   End Try
                               Next
                           End Sub)
            Assert.Empty(failures)
        End Sub

        <Fact>
        Public Sub DefaultLayoutResourceIsReadByTheLayoutReader()
            Dim path = IO.Path.Combine(TestSupport.NewFolder("layout"), "RayoutSettings.ini")
            ' The file is written with the same encoding the program uses to save at that path, so
            ' the reader decodes it as it would a saved file.
            IO.File.WriteAllText(path, My.Resources.RayoutSettings, cAlbum1.GetPhotomasEncoding(path, cAlbum1.EnumFileReadOrSave.MM_FileSave))
            Assert.True(mSettingFileReadAndWrite.StreamReadLayoutSettingFile(path, True, False))
            ' A4 portrait (paper 0), style 1, sheet 2: three photos one above another, 25 mm left margin
            Assert.Equal(3, cPublicVar.tmStyle(0, 2, 0).tmTatenum)
            Assert.Equal(1, cPublicVar.tmStyle(0, 2, 0).tmYokonum)
            Assert.Equal(25.0!, cPublicVar.Lmargin(0))
            Assert.Equal(2, cPublicVar.m_SelectedPicSheetNum)
        End Sub

    End Class

End Namespace

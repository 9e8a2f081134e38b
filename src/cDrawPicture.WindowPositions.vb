' Fills module-level and cPublicVar settings with first-run defaults: pole, line, bracket and
' leader drawing styles, JPEG and album-extract save options, index, tag and backup settings, and
' the initial state, size and position of many forms. Window geometry comes from
' My.Computer.Screen.WorkingArea of the primary screen. Most sizes are one of three kinds: a
' design size scaled by GetDPIAdjustRatio, a fraction of the working area at a fixed aspect ratio,
' or a form's MinimumSize. Each is then centred, with a fallback when the scaled size does not
' fit. Only SetfrmThumbNailReNameWindowPos calls another routine here, GetFormValidInitialHeight,
' so the routines can otherwise run in any order. Option Strict Off lets the Double and Single
' results be narrowed implicitly when they are stored.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math

Namespace FreePhotomasterPro.NET
Partial Module cDrawPicture

    ''' <summary>
    ''' Thumbnail pole outline defaults. The colour indexes match the measure-pole sets below, but
    ''' here the line weight index is 0, the width is 2.5 mm with 1 mm spacing, and the pen is
    ''' InitPenStyle rather than a null pen.
    ''' </summary>
    Private Sub SetThumbNailPolePublicVar()

        m_ThumbNailPoleBackColorIndex = 39 '輪郭の背景色ハッチブラシIndex
        m_ThumbNailPoleForeColorIndex = 16 '輪郭の前景色ハッチブラシIndex
        m_ThumbNailPoleLineColorIndex = 0 '輪郭の線色Index
        m_ThumbNailPoleLineWeightIndex = 0 '輪郭の線幅設定Index
        m_ThumbNailPoleWidth = 2.5F '輪郭の太さ(ミリ)
        m_ThumbNailPoleInterval = 1 '輪郭のアキ間隔(ミリ)
        m_ThumbNailPolePenStyle = mObjectCommon.InitPenStyle '輪郭の点線設定Index
        m_ThumbNailStartColorIndex = 0 '始点補助線色Index
        m_ThumbNailFlagEndRightAngle = True '終点が直角かどうか

    End Sub

    ''' <summary>
    ''' Holds exactly the values of SetThumbNailMeasurePolePublicVar, but in separate variables, so
    ''' changing a default in one routine leaves the other set as it was.
    ''' </summary>
    Public Sub SetMeasurePolePublicVar()

        m_PoleMeasureBackColorIndex = 39 '輪郭の背景色ハッチブラシIndex
        m_PoleMeasureForeColorIndex = 16 '輪郭の前景色ハッチブラシIndex
        m_PoleMeasureLineColorIndex = 0 '輪郭の線色Index
        m_PoleMeasureLineWeightIndex = 3 '輪郭の線幅設定Index
        m_PoleMeasureWidth = 0.5F '輪郭の太さ(ミリ)
        m_PoleMeasureInterval = 0.2F '輪郭のアキ間隔(ミリ)
        m_PoleMeasurePenStyle = mObjectCommon.cPenStyle.mm_PS_NULL '輪郭の点線設定Index
        m_MeasureStartColorIndex = 0 '始点補助線色Index
        m_MeasureFlagEndRightAngle = True '終点が直角かどうか

    End Sub

    Private Sub SetThumbNailMeasurePolePublicVar()

        m_ThumbNailPoleMeasureBackColorIndex = 39 '輪郭の背景色ハッチブラシIndex
        m_ThumbNailPoleMeasureForeColorIndex = 16 '輪郭の前景色ハッチブラシIndex
        m_ThumbNailPoleMeasureLineColorIndex = 0 '輪郭の線色Index
        m_ThumbNailPoleMeasureLineWeightIndex = 3 '輪郭の線幅設定Index
        m_ThumbNailPoleMeasureWidth = 0.5F '輪郭の太さ(ミリ)
        m_ThumbNailPoleMeasureInterval = 0.2F '輪郭のアキ間隔(ミリ)
        m_ThumbNailPoleMeasurePenStyle = mObjectCommon.cPenStyle.mm_PS_NULL '輪郭の点線設定Index
        m_ThumbNailMeasureStartColorIndex = 0 '始点補助線色Index
        m_ThumbNailMeasureFlagEndRightAngle = True '終点が直角かどうか

    End Sub

    ''' <summary>
    ''' Only colour, weight and pen-style indexes get defaults here; any other add-line settings
    ''' keep the values they already hold.
    ''' </summary>
    Public Sub SetAddLinePublicVar()
        'グループ化可能線の初期設定

        m_AddLineColorIndex = 9 '線色相当Index
        m_AddLineWeightIndex = 3 '線太さ相当Index(Lineオブジェクト)
        m_AddLinePenStyle = mObjectCommon.cPenStyle.mm_PS_DASH '点線設定相当Index(Lineオブジェクト)

    End Sub
    Private Sub SetAlbumExtractSavePublicVar()

        ' The temp folder path and the initial folder name are joined with nothing in between, so
        ' one of them must carry the path separator for the result to be a usable folder path.
        cAlbumObjectDraw.m_AlbumExtractSaveFolderPath = m_AlbumTempDataFolderPath & cAlbumObjectDraw.m_InitialAlbumExtractSaveFolderName
        cAlbumObjectDraw.m_AlbumExtractSaveTarget = cAlbumObjectDraw.EnumAlbumExtractSaveTarget.MM_AllAlbumPicture
        cAlbumObjectDraw.m_AlbumExtractSaveSize = cAlbumObjectDraw.EnumAlbumExtractSaveSize.MM_OriginalSize
        ' Album extraction uses 95 quality with MM_444, kept apart from the general JPEG save
        ' settings in SetJPEGSavePublicVar, which use the same quality with MM_422.
        cAlbumObjectDraw.m_AlbumExtractSaveQuality = 95
        ' The extension is stored with its leading dot, ready to append to a file name.
        cAlbumObjectDraw.m_AlbumSaveExt = ".jpg"
        cAlbumObjectDraw.m_AlbumExtractSubSampling = cPublicVar.EnumSubSampling.MM_444

    End Sub

    Private Sub SetJPEGSavePublicVar()

        ' General JPEG save defaults; changing these does not touch the album-extract values set
        ' above.
        cPublicVar.m_SubSampling = cPublicVar.EnumSubSampling.MM_422
        cPublicVar.m_SaveQuality = 95

    End Sub

    ''' <summary>
    ''' Starts frmBKBoardSetting at its MinimumSize, centred on the working area; with a 1920x1040
    ''' area and a 600x400 minimum, left is (1920-600)/2 = 660 and top is (1040-400)/2 = 320.
    ''' </summary>
    Public Sub SetfrmBKBoardSettingWindowPos()
        cPublicVar.m_frmBKBoardSettingWindowState = System.Windows.Forms.FormWindowState.Normal

        cPublicVar.m_frmBKBoardSettingHeight = frmBKBoardSetting.MinimumSize.Height
        cPublicVar.m_frmBKBoardSettingWidth = frmBKBoardSetting.MinimumSize.Width

        Dim WorkingSize As Integer

        WorkingSize = My.Computer.Screen.WorkingArea.Width

        ' The centring is measured from the screen origin and is not offset by
        ' WorkingArea.Left/Top. An odd difference gives a half value, for example (1366-601)/2 =
        ' 382.5, which is narrowed to the field's type on assignment.
        cPublicVar.m_frmBKBoardSettingLeft = (WorkingSize - cPublicVar.m_frmBKBoardSettingWidth) / 2

        WorkingSize = My.Computer.Screen.WorkingArea.Height

        cPublicVar.m_frmBKBoardSettingTop = (WorkingSize - cPublicVar.m_frmBKBoardSettingHeight) / 2

    End Sub

    ''' <summary>
    ''' The window starts maximized, with normal bounds 10 pixels inside the working area. Taking 20
    ''' off each dimension leaves 10 pixels on the right and bottom as well, so a 1920x1040 area
    ''' gives 1900x1020 at (10,10).
    ''' </summary>
    Public Sub SetThumbnailWindowPos()
        cPublicVar.m_ThumbnailWindowState = System.Windows.Forms.FormWindowState.Maximized

        cPublicVar.m_ThumbnailLeft = 10
        cPublicVar.m_ThumbnailTop = 10

        Dim WorkingSize As Integer

        WorkingSize = My.Computer.Screen.WorkingArea.Width

        ' The width is derived from WorkingArea.Width only; the left edge stays at an absolute 10
        ' whatever WorkingArea.Left is.
        cPublicVar.m_ThumbnailWidth = WorkingSize - 20

        WorkingSize = My.Computer.Screen.WorkingArea.Height

        cPublicVar.m_ThumbnailHeight = WorkingSize - 20

    End Sub

    ''' <summary>
    ''' Same geometry as SetThumbnailWindowPos, stored in the frmPreview variables: maximized, at
    ''' (10,10), and 20 pixels smaller than the working area each way.
    ''' </summary>
    Public Sub SetfrmPreviewWindowPos()
        cPublicVar.m_frmPreviewWindowState = System.Windows.Forms.FormWindowState.Maximized

        cPublicVar.m_frmPreviewLeft = 10
        cPublicVar.m_frmPreviewTop = 10

        Dim WorkingSize As Integer

        WorkingSize = My.Computer.Screen.WorkingArea.Width

        cPublicVar.m_frmPreviewWidth = WorkingSize - 20

        WorkingSize = My.Computer.Screen.WorkingArea.Height

        cPublicVar.m_frmPreviewHeight = WorkingSize - 20

    End Sub

    ''' <summary>
    ''' The two calls write disjoint variables and read only the screen, so either order gives the
    ''' same result.
    ''' </summary>
    Private Sub SetCommentInfo_frmAlbumWindowPos()
        SetCommentInfoWindowPos()
        SetfrmAlbumWindowPos()
    End Sub

    ''' <summary>
    ''' Sizes the comment window to 90% of the shorter working-area side at a 993:745 aspect ratio,
    ''' then centres it.
    ''' </summary>
    Public Sub SetCommentInfoWindowPos()

        Dim windowBandWidth As Integer
        Dim windowBandHeight As Integer

        windowBandWidth = My.Computer.Screen.WorkingArea.Width
        windowBandHeight = My.Computer.Screen.WorkingArea.Height
        ' For a landscape area of 1920x1040 the height is 936 and the width is 936*993/745 ≈
        ' 1247.6, so left ≈ 336.2 and top = 52. A square area falls into the Else branch.
        If windowBandWidth > windowBandHeight Then
            m_CommentInfoHeight = windowBandHeight * 0.9
            m_CommentInfoWidth = m_CommentInfoHeight * 993 / 745
        Else
            ' For a portrait area of 1080x1920 the width is 972 and the height is 972*745/993 ≈
            ' 729.2, which is far shorter than the screen.
            m_CommentInfoWidth = windowBandWidth * 0.9
            m_CommentInfoHeight = m_CommentInfoWidth * 745 / 993
        End If

        cPublicVar.m_CommentInfoWindowState = System.Windows.Forms.FormWindowState.Normal

        ' Left and top are computed relative to the working area's size only, not offset by its
        ' Left/Top.
        cPublicVar.m_CommentInfoLeft = (windowBandWidth - cPublicVar.m_CommentInfoWidth) / 2

        cPublicVar.m_CommentInfoTop = (windowBandHeight - cPublicVar.m_CommentInfoHeight) / 2

    End Sub
    ''' <summary>
    ''' Fixed 980x620 bounds at the origin, independent of screen size and DPI.
    ''' </summary>
    Public Sub SetfrmAlbumThumbNailWindowPos()
        ' -1 is none of the named FormWindowState members (Normal 0, Minimized 1, Maximized 2), so
        ' this state cannot be taken for any of them.
        cPublicVar.m_frmAlbumThumbNailWindowState = CType(-1, System.Windows.Forms.FormWindowState)

        cPublicVar.m_frmAlbumThumbNailLeft = 0
        cPublicVar.m_frmAlbumThumbNailTop = 0

        cPublicVar.m_frmAlbumThumbNailWidth = 980
        cPublicVar.m_frmAlbumThumbNailHeight = 620

    End Sub

    ''' <summary>
    ''' Same scheme as SetCommentInfoWindowPos with a 990:750 ratio; a 1366x728 area gives height
    ''' 655.2, width ≈ 864.9 and left ≈ 250.6.
    ''' </summary>
    Public Sub SetfrmAlbumWindowPos()

        Dim windowBandWidth As Integer
        Dim windowBandHeight As Integer

        windowBandWidth = My.Computer.Screen.WorkingArea.Width
        windowBandHeight = My.Computer.Screen.WorkingArea.Height
        If windowBandWidth > windowBandHeight Then
            m_frmAlbumHeight = windowBandHeight * 0.9
            m_frmAlbumWidth = m_frmAlbumHeight * 990 / 750
        Else
            m_frmAlbumWidth = windowBandWidth * 0.9
            m_frmAlbumHeight = m_frmAlbumWidth * 750 / 990
        End If

        cPublicVar.m_frmAlbumWindowState = System.Windows.Forms.FormWindowState.Normal

        cPublicVar.m_frmAlbumLeft = (windowBandWidth - cPublicVar.m_frmAlbumWidth) / 2

        cPublicVar.m_frmAlbumTop = (windowBandHeight - cPublicVar.m_frmAlbumHeight) / 2

    End Sub

    ''' <summary>
    ''' Uses 85% of the shorter side at 920:720. Unlike the comment and album windows, it clamps a
    ''' negative left or top to 0.
    ''' </summary>
    Public Sub SetImageViewWindowPos()

        Dim windowBandWidth As Integer
        Dim windowBandHeight As Integer

        windowBandWidth = My.Computer.Screen.WorkingArea.Width
        windowBandHeight = My.Computer.Screen.WorkingArea.Height
        If windowBandWidth > windowBandHeight Then
            m_ImageViewHeight = windowBandHeight * 0.85
            m_ImageViewWidth = m_ImageViewHeight * 920 / 720
        Else
            m_ImageViewWidth = windowBandWidth * 0.85
            m_ImageViewHeight = m_ImageViewWidth * 720 / 920
        End If

        cPublicVar.m_ImageViewLeft = (windowBandWidth - cPublicVar.m_ImageViewWidth) / 2
        cPublicVar.m_ImageViewTop = (windowBandHeight - cPublicVar.m_ImageViewHeight) / 2

        ' A nearly square landscape area can produce a width wider than the screen. For 1000x990
        ' the height is 841.5 and the width ≈ 1075.3, so left ≈ -37.6, which is clamped to 0 here.
        If cPublicVar.m_ImageViewLeft < 0 Then cPublicVar.m_ImageViewLeft = 0
        If cPublicVar.m_ImageViewTop < 0 Then cPublicVar.m_ImageViewTop = 0

        cPublicVar.m_ImageViewWindowState = System.Windows.Forms.FormWindowState.Normal

    End Sub

    ''' <summary>
    ''' Tries a DPI-scaled 1100-wide window with a height from GetFormValidInitialHeight. It drops
    ''' to the form's minimum size when the screen is too short or too narrow, then centres within
    ''' the working area, including its offset.
    ''' </summary>
    Public Sub SetfrmThumbNailReNameWindowPos()


        Dim WorkingLeft As Integer
        Dim WorkingTop As Integer
        Dim WorkingWidth As Integer
        Dim WorkingHeight As Integer

        WorkingLeft = My.Computer.Screen.WorkingArea.Left
        WorkingTop = My.Computer.Screen.WorkingArea.Top
        WorkingWidth = My.Computer.Screen.WorkingArea.Width
        WorkingHeight = My.Computer.Screen.WorkingArea.Height

        Dim sngDpi As Single

        sngDpi = GetDPIAdjustRatio()

        cPublicVar.m_frmThumbNailReNameWindowState = System.Windows.Forms.FormWindowState.Normal

        cPublicVar.m_frmThumbNailReNameWidth = 1100 * sngDpi

        cPublicVar.m_frmThumbNailReNameHeight = GetFormValidInitialHeight(frmThumbNailRename)

        ' When GetFormValidInitialHeight falls back to the minimum height, the width follows to
        ' the minimum width so that the two stay a matching pair.
        If cPublicVar.m_frmThumbNailReNameHeight = frmThumbNailRename.MinimumSize.Height Then
            cPublicVar.m_frmThumbNailReNameWidth = frmThumbNailRename.MinimumSize.Width
        End If

        ' The width can still be too large on a short, wide check. At ratio 1.25 the width is
        ' 1375; on a 1280-wide area both dimensions reset to MinimumSize.
        If cPublicVar.m_frmThumbNailReNameWidth > WorkingWidth Then
            cPublicVar.m_frmThumbNailReNameWidth = frmThumbNailRename.MinimumSize.Width
            cPublicVar.m_frmThumbNailReNameHeight = frmThumbNailRename.MinimumSize.Height
        End If

        ' Adding WorkingLeft/WorkingTop keeps the window centred even when the working area does
        ' not start at the screen origin.
        cPublicVar.m_frmThumbNailReNameLeft = WorkingLeft + (WorkingWidth - cPublicVar.m_frmThumbNailReNameWidth) / 2

        cPublicVar.m_frmThumbNailReNameTop = WorkingTop + (WorkingHeight - cPublicVar.m_frmThumbNailReNameHeight) / 2


    End Sub
    ''' <summary>
    ''' Centres frmExifShow at whatever size the form instance currently reports, without DPI
    ''' scaling or any fit check.
    ''' </summary>
    Public Sub SetfrmExifShowWindowPos()

        Dim WorkingLeft As Integer
        Dim WorkingTop As Integer
        Dim WorkingWidth As Integer
        Dim WorkingHeight As Integer

        WorkingLeft = My.Computer.Screen.WorkingArea.Left
        WorkingTop = My.Computer.Screen.WorkingArea.Top
        WorkingWidth = My.Computer.Screen.WorkingArea.Width
        WorkingHeight = My.Computer.Screen.WorkingArea.Height

        cPublicVar.m_frmExifShowWindowState = System.Windows.Forms.FormWindowState.Normal

        cPublicVar.m_frmExifShowWidth = frmExifShow.Width
        cPublicVar.m_frmExifShowHeight = frmExifShow.Height
        cPublicVar.m_frmExifShowLeft = WorkingLeft + (WorkingWidth - cPublicVar.m_frmExifShowWidth) / 2
        cPublicVar.m_frmExifShowTop = WorkingTop + (WorkingHeight - cPublicVar.m_frmExifShowHeight) / 2

    End Sub
    ''' <summary>
    ''' Only left and top are given; state and size keep whatever values they already hold.
    ''' </summary>
    Public Sub SetfrmGPSAddWindowPos()
        'これで、一旦初期化しておく。(この場合は、画面位置からはずれる)
        m_frmGPSAddLeft = -10000
        m_frmGPSAddTop = -10000
    End Sub

    ''' <summary>
    ''' Starts from a DPI-scaled 930x740. Only the height is tested against the working area; when
    ''' it is too tall, both dimensions become the LayoutSetting minimum.
    ''' </summary>
    Public Sub SetLayoutSettingWindowPos()

        Dim WorkingLeft As Integer
        Dim WorkingTop As Integer
        Dim WorkingWidth As Integer
        Dim WorkingHeight As Integer

        WorkingLeft = My.Computer.Screen.WorkingArea.Left
        WorkingTop = My.Computer.Screen.WorkingArea.Top
        WorkingWidth = My.Computer.Screen.WorkingArea.Width
        WorkingHeight = My.Computer.Screen.WorkingArea.Height

        Dim sngDpi As Single

        sngDpi = GetDPIAdjustRatio()

        cPublicVar.m_LayoutSettingWindowState = System.Windows.Forms.FormWindowState.Normal

        cPublicVar.m_LayoutSettingWidth = 930 * sngDpi
        cPublicVar.m_LayoutSettingHeight = 740 * sngDpi

        ' At ratio 1.5 the size is 1395x1110; a 1040-high area fails this test and the minimum
        ' size is used instead. A too-wide width alone never triggers the fallback.
        If cPublicVar.m_LayoutSettingHeight > WorkingHeight Then
            cPublicVar.m_LayoutSettingHeight = LayoutSetting.MinimumSize.Height
            cPublicVar.m_LayoutSettingWidth = LayoutSetting.MinimumSize.Width
        End If

        cPublicVar.m_LayoutSettingLeft = WorkingLeft + (WorkingWidth - cPublicVar.m_LayoutSettingWidth) / 2



        cPublicVar.m_LayoutSettingTop = WorkingTop + (WorkingHeight - cPublicVar.m_LayoutSettingHeight) / 2

    End Sub

    ''' <summary>
    ''' Starts from a DPI-scaled 1024x750. If either side exceeds the working area, the window takes
    ''' the whole working area, so it ends up exactly at WorkingLeft/WorkingTop.
    ''' </summary>
    Public Sub SetfrmMakePanoramaWindowPos()


        Dim WorkingLeft As Integer
        Dim WorkingTop As Integer
        Dim WorkingWidth As Integer
        Dim WorkingHeight As Integer

        WorkingLeft = My.Computer.Screen.WorkingArea.Left
        WorkingTop = My.Computer.Screen.WorkingArea.Top
        WorkingWidth = My.Computer.Screen.WorkingArea.Width
        WorkingHeight = My.Computer.Screen.WorkingArea.Height

        Dim sngDpi As Single

        sngDpi = GetDPIAdjustRatio()

        cPublicVar.m_frmMakePanoramaWindowState = System.Windows.Forms.FormWindowState.Normal

        cPublicVar.m_frmMakePanoramaWidth = 1024 * sngDpi
        cPublicVar.m_frmMakePanoramaHeight = 750 * sngDpi

        ' At ratio 1.5 the size is 1536x1125; on a 1366x728 area both sides are replaced by
        ' 1366x728 and the left/top offsets become zero relative to the working area. The aspect
        ' ratio is not preserved.
        If cPublicVar.m_frmMakePanoramaHeight > WorkingHeight Or _
            cPublicVar.m_frmMakePanoramaWidth > WorkingWidth Then
            cPublicVar.m_frmMakePanoramaHeight = WorkingHeight
            cPublicVar.m_frmMakePanoramaWidth = WorkingWidth
        End If

        cPublicVar.m_frmMakePanoramaLeft = WorkingLeft + (WorkingWidth - cPublicVar.m_frmMakePanoramaWidth) / 2

        cPublicVar.m_frmMakePanoramaTop = WorkingTop + (WorkingHeight - cPublicVar.m_frmMakePanoramaHeight) / 2

    End Sub

    ''' <summary>
    ''' Same fit-or-fill rule as SetfrmMakePanoramaWindowPos with a 1000x750 design size.
    ''' </summary>
    Public Sub SetfrmPanoramaPreviewWindowPos()


        Dim WorkingLeft As Integer
        Dim WorkingTop As Integer
        Dim WorkingWidth As Integer
        Dim WorkingHeight As Integer

        WorkingLeft = My.Computer.Screen.WorkingArea.Left
        WorkingTop = My.Computer.Screen.WorkingArea.Top
        WorkingWidth = My.Computer.Screen.WorkingArea.Width
        WorkingHeight = My.Computer.Screen.WorkingArea.Height

        Dim sngDpi As Single

        sngDpi = GetDPIAdjustRatio()

        cPublicVar.m_frmPanoramaPreviewWindowState = System.Windows.Forms.FormWindowState.Normal

        cPublicVar.m_frmPanoramaPreviewWidth = 1000 * sngDpi
        cPublicVar.m_frmPanoramaPreviewHeight = 750 * sngDpi

        If cPublicVar.m_frmPanoramaPreviewHeight > WorkingHeight Or _
            cPublicVar.m_frmPanoramaPreviewWidth > WorkingWidth Then
            cPublicVar.m_frmPanoramaPreviewHeight = WorkingHeight
            cPublicVar.m_frmPanoramaPreviewWidth = WorkingWidth
        End If

        cPublicVar.m_frmPanoramaPreviewLeft = WorkingLeft + (WorkingWidth - cPublicVar.m_frmPanoramaPreviewWidth) / 2

        cPublicVar.m_frmPanoramaPreviewTop = WorkingTop + (WorkingHeight - cPublicVar.m_frmPanoramaPreviewHeight) / 2

    End Sub

    ''' <summary>
    ''' Identical logic and design size to SetfrmPanoramaPreviewWindowPos, written to the
    ''' PanoramaSave variables.
    ''' </summary>
    Public Sub SetfrmPanoramaSaveWindowPos()


        Dim WorkingLeft As Integer
        Dim WorkingTop As Integer
        Dim WorkingWidth As Integer
        Dim WorkingHeight As Integer

        WorkingLeft = My.Computer.Screen.WorkingArea.Left
        WorkingTop = My.Computer.Screen.WorkingArea.Top
        WorkingWidth = My.Computer.Screen.WorkingArea.Width
        WorkingHeight = My.Computer.Screen.WorkingArea.Height

        Dim sngDpi As Single

        sngDpi = GetDPIAdjustRatio()

        cPublicVar.m_frmPanoramaSaveWindowState = System.Windows.Forms.FormWindowState.Normal

        cPublicVar.m_frmPanoramaSaveWidth = 1000 * sngDpi
        cPublicVar.m_frmPanoramaSaveHeight = 750 * sngDpi

        If cPublicVar.m_frmPanoramaSaveHeight > WorkingHeight Or _
            cPublicVar.m_frmPanoramaSaveWidth > WorkingWidth Then
            cPublicVar.m_frmPanoramaSaveHeight = WorkingHeight
            cPublicVar.m_frmPanoramaSaveWidth = WorkingWidth
        End If

        cPublicVar.m_frmPanoramaSaveLeft = WorkingLeft + (WorkingWidth - cPublicVar.m_frmPanoramaSaveWidth) / 2

        cPublicVar.m_frmPanoramaSaveTop = WorkingTop + (WorkingHeight - cPublicVar.m_frmPanoramaSaveHeight) / 2

    End Sub
    ''' <summary>
    ''' The state is Maximized, yet normal bounds are still computed with the same fit-or-fill rule
    ''' from 1024x750.
    ''' </summary>
    Public Sub SetfrmThumbNailPicEditWindowPos()


        Dim WorkingLeft As Integer
        Dim WorkingTop As Integer
        Dim WorkingWidth As Integer
        Dim WorkingHeight As Integer

        WorkingLeft = My.Computer.Screen.WorkingArea.Left
        WorkingTop = My.Computer.Screen.WorkingArea.Top
        WorkingWidth = My.Computer.Screen.WorkingArea.Width
        WorkingHeight = My.Computer.Screen.WorkingArea.Height

        Dim sngDpi As Single

        sngDpi = GetDPIAdjustRatio()

        cPublicVar.m_frmThumbNailPicEditWindowState = System.Windows.Forms.FormWindowState.Maximized
        cPublicVar.m_frmThumbNailPicEditWidth = 1024 * sngDpi
        cPublicVar.m_frmThumbNailPicEditHeight = 750 * sngDpi

        If cPublicVar.m_frmThumbNailPicEditHeight > WorkingHeight Or _
            cPublicVar.m_frmThumbNailPicEditWidth > WorkingWidth Then
            cPublicVar.m_frmThumbNailPicEditHeight = WorkingHeight
            cPublicVar.m_frmThumbNailPicEditWidth = WorkingWidth
        End If

        cPublicVar.m_frmThumbNailPicEditLeft = WorkingLeft + (WorkingWidth - cPublicVar.m_frmThumbNailPicEditWidth) / 2

        cPublicVar.m_frmThumbNailPicEditTop = WorkingTop + (WorkingHeight - cPublicVar.m_frmThumbNailPicEditHeight) / 2

    End Sub
    ''' <summary>
    ''' Sets left and top for the cover edit, change, add-or-insert and cover windows; no sizes or
    ''' states are set here.
    ''' </summary>
    Public Sub SetfrmCoverItemEditPos()
        'これで、一旦初期化しておく。(この場合は、画面位置からはずれる)
        m_frmCoverItemEditTop = -100000
        m_frmCoverItemEditLeft = -100000
        m_frmCoverItemChangeTop = -100000
        m_frmCoverItemChangeLeft = -100000
        m_frmCoverItemAddOrInsertTop = -100000
        m_frmCoverItemAddOrInsertLeft = -100000
        m_frmCoverLeft = -100000
        m_frmCoverTop = -100000

    End Sub
    ''' <summary>
    ''' Returns 750 scaled by the DPI ratio when the working area is strictly taller than that,
    ''' otherwise the form's minimum height. An exactly equal height also takes the minimum.
    ''' </summary>
    Public Function GetFormValidInitialHeight(ByVal frm As System.Windows.Forms.Form) As Integer

        Dim sngDpi As Single
        Dim WorkingHeight As Integer
        sngDpi = GetDPIAdjustRatio()
        WorkingHeight = My.Computer.Screen.WorkingArea.Height

        ' At ratio 1.25 the value 937.5 is converted to the Integer return on assignment; that
        ' conversion rounds halves to even and gives 938.
        If WorkingHeight > 750 * sngDpi Then
            GetFormValidInitialHeight = 750 * sngDpi
        Else
            GetFormValidInitialHeight = frm.MinimumSize.Height
        End If

    End Function

    ''' <summary>
    ''' Gives default widths to six columns at indexes 0 through 5, so m_ReNameColumnWidth must
    ''' already be dimensioned with at least six elements.
    ''' </summary>
    Public Sub SetReNameInitialPublicVar()

        cPublicVar.m_ReNameColumnWidth(0) = 180
        cPublicVar.m_ReNameColumnWidth(1) = 180
        cPublicVar.m_ReNameColumnWidth(2) = 40
        cPublicVar.m_ReNameColumnWidth(3) = 75
        cPublicVar.m_ReNameColumnWidth(4) = 126
        cPublicVar.m_ReNameColumnWidth(5) = 126

        cPublicVar.m_FlagThumbNailReNamePreview = True
        cPublicVar.m_FlagThumbNailReNameResetEnable = True

        cPublicVar.m_ReNameFileSelect = cPublicVar.EnumReNameFileSelect.mm_ThumbNailSelect

    End Sub
    ''' <summary>
    ''' Fills the bracket style first, because the line, rectangle, polygon and text-box styles are
    ''' all assigned from it afterwards.
    ''' </summary>
    Public Sub SetDrawStyleInitialPublicVar()

        m_BracketDrawStyle.PanelBrushColorIndex = 39 '輪郭の背景色ハッチブラシIndex
        m_BracketDrawStyle.PicLineColorIndex = 16 '輪郭の線色Index
        m_BracketDrawStyle.PicLineWeightIndex = 3 '輪郭の線幅設定Index
        m_BracketDrawStyle.PicLineStyle = mObjectCommon.InitPenStyle '輪郭の点線設定Index
        m_BracketDrawStyle.PicFontColorIndex = 16 '文字色
        m_BracketDrawStyle.FontNameIndex = 2 'フオント名
        m_BracketDrawStyle.FontSize = 11.0F 'サイズ
        m_BracketDrawStyle.AlignH = mObjectCommon.nAlignH.mm_Center '水平位置
        m_BracketDrawStyle.AlignV = mObjectCommon.nAlignV.mm_vCenter '垂直位置
        m_BracketDrawStyle.FontBold = False '太文字
        m_BracketDrawStyle.ULIne = False '下線

        m_LineDrawStyle = m_BracketDrawStyle
        ' Only the line style then receives arrowhead settings: no head at the start, a triangle
        ' at the end, and both medium in size.
        m_LineDrawStyle.ArrowHeadStyle.tmBeginArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_None
        m_LineDrawStyle.ArrowHeadStyle.tmBeginArrowHeadSize = mArrowObject.EnumArrowHeadSize.mm_Medium
        m_LineDrawStyle.ArrowHeadStyle.tmEndArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_Triangle
        m_LineDrawStyle.ArrowHeadStyle.tmEndArrowHeadSize = mArrowObject.EnumArrowHeadSize.mm_Medium
        m_RectDrawStyle = m_BracketDrawStyle
        m_PolygonDrawStyle = m_BracketDrawStyle
        m_TextBoxDrawStyle = m_BracketDrawStyle

    End Sub
    ''' <summary>
    ''' Same layout as SetDrawStyleInitialPublicVar for the thumbnail styles; the one difference is
    ''' a font size of 50 instead of 11.
    ''' </summary>
    Private Sub SetThumbNailDrawStyleInitialPublicVar()

        m_ThumbNailBracketDrawStyle.PanelBrushColorIndex = 39 '輪郭の背景色ハッチブラシIndex
        m_ThumbNailBracketDrawStyle.PicLineColorIndex = 16 '輪郭の線色Index
        m_ThumbNailBracketDrawStyle.PicLineWeightIndex = 3 '輪郭の線幅設定Index
        m_ThumbNailBracketDrawStyle.PicLineStyle = mObjectCommon.InitPenStyle '輪郭の点線設定Index
        m_ThumbNailBracketDrawStyle.PicFontColorIndex = 16 '文字色
        m_ThumbNailBracketDrawStyle.FontNameIndex = 2 'フオント名
        m_ThumbNailBracketDrawStyle.FontSize = 50.0F 'サイズ
        m_ThumbNailBracketDrawStyle.AlignH = mObjectCommon.nAlignH.mm_Center '水平位置
        m_ThumbNailBracketDrawStyle.AlignV = mObjectCommon.nAlignV.mm_vCenter '垂直位置
        m_ThumbNailBracketDrawStyle.FontBold = False '太文字
        m_ThumbNailBracketDrawStyle.ULIne = False '下線

        m_ThumbNailLineDrawStyle = m_ThumbNailBracketDrawStyle
        m_ThumbNailLineDrawStyle.ArrowHeadStyle.tmBeginArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_None
        m_ThumbNailLineDrawStyle.ArrowHeadStyle.tmBeginArrowHeadSize = mArrowObject.EnumArrowHeadSize.mm_Medium
        m_ThumbNailLineDrawStyle.ArrowHeadStyle.tmEndArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_Triangle
        m_ThumbNailLineDrawStyle.ArrowHeadStyle.tmEndArrowHeadSize = mArrowObject.EnumArrowHeadSize.mm_Medium
        m_ThumbNailRectDrawStyle = m_ThumbNailBracketDrawStyle
        m_ThumbNailPolygonDrawStyle = m_ThumbNailBracketDrawStyle
        m_ThumbNailTextBoxDrawStyle = m_ThumbNailBracketDrawStyle

    End Sub

    Private Sub SetMouseWheelAndLastModeVar()
        'ThumbNail表示するときのマウスのホイール１回の回転量・行数
        m_ThumbnailScrollRows = 3

        'ホールのスクロール方向によるCTRL + ホイールのPicScaleupの方向(参照渡しにするとコーディングが大変なので)
        m_FlagPicScaleWheelDirection = False
        'ホールのスクロール方向によるPageMoveの方向(参照渡しにするとコーディングが大変なので)
        m_FlagPageMoveWheelDirection = True

        'アルバムデータを閉じた時に記憶していたアルバムモードを残すか否か
        m_FlagLastAlbumMode = False
        'ThumbNailモードかアルバムモードかを決める時に、旧モードを残すか、Thumbnailモードに戻すか(初期設定ではアルバムモードにする)
        m_FlagLastThumbNailMode = False
        'PageLayoutタイプを残すか否か
        m_FlagLastLayoutType = False
        ' Like the other last-state flags above, false means the saved thumbnail size is not
        ' carried over.
        m_FlagLastThumbNailSize = False

    End Sub
    ''' <summary>
    ''' Default contents and font for the index, followed by the reserved tag/index display settings
    ''' held in cAlbumTag.
    ''' </summary>
    Private Sub SetIndexData()

        'Indexに記載する情報Type
        m_IndexSize = cPublicVar.EnumIndexSize.MM_Standard
        m_IndexContents = cPublicVar.EnumIndexContents.MM_Page
        m_IndexFontName = 2 'フォント名称リスト
        m_IndexFontBold = False 'フォント太文字
        m_IndexFontSize = 12 'フォントサイズ
        m_IndexFontColorIndex = 0

        'タグ選択の標準

        cAlbumTag.m_ReservedTagIndexInfo.tmpFlagIndexShow = False
        cAlbumTag.m_ReservedTagIndexInfo.tmpFlagTagShow = False
        ' Tag and index both use font-name index 2 and colour index 0, with the tag font at 14
        ' against 12 for the index.
        cAlbumTag.m_ReservedTagIndexInfo.tmpTagFontName = 2
        cAlbumTag.m_ReservedTagIndexInfo.tmpTagFontBold = False
        cAlbumTag.m_ReservedTagIndexInfo.tmpTagFontSize = 14
        cAlbumTag.m_ReservedTagIndexInfo.tmpTagFontColorIndex = 0
        cAlbumTag.m_ReservedTagIndexInfo.tmpTagSize = cPublicVar.EnumTagSize.MM_Standard
        ' The reserved tag message starts empty rather than Nothing, so string operations on it
        ' need no null check.
        cAlbumTag.m_ReservedTagIndexInfo.tmpTagMessage = String.Empty

    End Sub

    Private Sub SetFlagGroupTitleShowNum()
        'フォルダ読み込み時には、コマ番号を表示する
        m_FlagGroupTitleShowNum = True
    End Sub
    Private Sub SetPageNumFormat()
        ' The page-number format is "#", a plain digit placeholder, so pages show as unpadded
        ' integers.
        m_PageNumFormat = "#"
    End Sub
    Private Sub SetBackUpVar()
        m_BackUpMethod = cPublicVar.EnumBackUpMethod.MM_EasyBackUp
        ' The path is built with a trailing separator; with documents path D:\Docs and separator
        ' \, it becomes D:\Docs\AlbumBackUpData\.
        m_FullBackUpFolderPath = m_strMyDocumentsPath & m_strPathSeparatorChar & _
        "AlbumBackUpData" & m_strPathSeparatorChar
    End Sub

    ''' <summary>
    ''' Sets the leader line defaults and, separately, the leader string defaults. The two sets
    ''' start with the same background, font and colour values, but they are held in separate
    ''' variables.
    ''' </summary>
    Private Sub SetLeadStringPublicVar()

        m_LeadBackColorIndex = -1
        m_LeadFontNameIndex = 2
        m_LeadFontBoldIndex = 0
        ' The size goes through retFontListIndex rather than being stored directly, so this field
        ' holds whatever that function returns for 10.
        m_LeadFontSizeIndex = retFontListIndex(10)
        m_LeadFontColorIndex = 16

        m_LeadLineColorIndex = 16 '線色(線太さがあるので、塗りつぶし色は関係なし)相当Index(Lineオブジェクト)
        m_LeadLineWeightIndex = 3 '線太さ相当Index(Lineオブジェクト)
        m_LeadPenStyle = mObjectCommon.cPenStyle.mm_PS_SOLID '点線設定相当Index(Lineオブジェクト)
        m_LeadBeginArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_OpenLine '線色(線太さがあるので、塗りつぶし色は関係なし)相当Index(Lineオブジェクト)
        m_LeadBeginArrowHeadSize = mArrowObject.EnumArrowHeadSize.mm_Small '線色(線太さがあるので、塗りつぶし色は関係なし)相当Index(Lineオブジェクト)

        m_LeadW1 = 2
        m_LeadW2 = 2
        m_LeadT = 0

        ' The leader string keeps its own copy of these indexes, so a change made to the leader
        ' line's font settings leaves these untouched.
        m_LeadStringBackColorIndex = -1
        m_LeadStringFontNameIndex = 2
        m_LeadStringFontBoldIndex = 0
        m_LeadStringFontSizeIndex = retFontListIndex(10)
        m_LeadStringFontColorIndex = 16

        ' 0.0# is a Double literal; the leader string starts with no rotation angle.
        m_LeadStringAngle = 0.0#
        m_FlagEllipseSameWidthHeight = False '2013/05/23　追加
    End Sub

End Module
End Namespace

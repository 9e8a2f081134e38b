' Supports the CommentInfo form. It creates and empties a temporary work folder of image and EMF
' files, copies single files into folders, and builds the 40-swatch font colour panel. Most
' handlers act on the mamezu slot picked by emPicNum: they open, paste, copy or clear its picture,
' then rebuild it with MakeMamezuPictureBitmap and press btnMaximize when FlagMamezuMinimized is
' set. Clearing always goes through MamezuClear, which frees the GDI bitmap or metafile handle
' that matches IsMamezuFileType, resets the slot's entries and may reserve an undo step. Scroll
' handlers repaint the main picture, or move the comment text box by a negative offset.
Option Strict Off
Option Explicit On

Imports FreePhotomasterPro.NET.cAlbumMamezuArray
Imports FreePhotomasterPro.NET.cAlbumMamezuDraw


Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form


    Private Sub DeleteWorkFolder(ByVal strFolderPath As String)
        ' Any failing call, such as a locked file, is skipped and the loop goes on to the next
        ' file, so the folder can be left partly emptied without the caller knowing.
        On Error Resume Next
        If DirectoryExists(strFolderPath) = False Then
            Return
        End If

        If DirectoryExists(strFolderPath) = False Then
            Return
        End If
        Dim strFileAttr As String
        Dim varGetFiles() As String
        Dim attr As System.IO.FileAttributes

        ' Only the folder's own files are listed; subfolders and their contents are left alone.
        varGetFiles = System.IO.Directory.GetFiles(strFolderPath, "*", System.IO.SearchOption.TopDirectoryOnly)
        If Not varGetFiles Is Nothing Then
            For AlbumCounter As Integer = 0 To varGetFiles.Length - 1
                strFileAttr = GetKAKUTYOSI(varGetFiles(AlbumCounter))
                ' The cases expect GetKAKUTYOSI to return the extension in upper case with its
                ' leading dot; files with any other extension are kept.
                Select Case strFileAttr
                    Case ".JPG", ".JPEG", ".BMP", ".GIF", ".PNG", ".TIF", ".TIFF"
                        attr = System.IO.File.GetAttributes(varGetFiles(AlbumCounter))
                        ' The read-only bit is cleared first, since DeleteFile fails on a
                        ' read-only file and the error would be swallowed, leaving the file in
                        ' place.
                        If (attr And System.IO.FileAttributes.ReadOnly) <> 0 Then
                            ' 読み取り専用を解除する.
                            System.IO.File.SetAttributes(varGetFiles(AlbumCounter), attr And (Not System.IO.FileAttributes.ReadOnly))
                        End If
                        My.Computer.FileSystem.DeleteFile(varGetFiles(AlbumCounter))

                    Case ".EMF"
                        ' The open metafile handle is released and zeroed before the file goes, so
                        ' CommentInfoMamezuPictureShow and SubMamezuClear see no metafile
                        ' afterwards and never free the same handle twice.
                        If hMamezuEMF <> 0 Then
                            DeleteEnhMetaFile(hMamezuEMF)
                            hMamezuEMF = 0
                        End If
                        attr = System.IO.File.GetAttributes(varGetFiles(AlbumCounter))
                        If (attr And System.IO.FileAttributes.ReadOnly) <> 0 Then
                            ' 読み取り専用を解除する.
                            System.IO.File.SetAttributes(varGetFiles(AlbumCounter), attr And (Not System.IO.FileAttributes.ReadOnly))
                        End If
                        My.Computer.FileSystem.DeleteFile(varGetFiles(AlbumCounter))

                End Select
            Next
        End If
    End Sub

    ''' <summary>
    ''' Releases the shape object arrays in two passes: each slot from 0 up to the bound GetUbound
    ''' reports for dimension 0 is set to Nothing, then each array reference itself is dropped.
    ''' </summary>
    Private Sub DeleteCopyObject()
        Dim CheckCounter As Integer

        For CheckCounter = 0 To GetUbound(MamezuYokoTextBoxObject, 0)
            MamezuYokoTextBoxObject(CheckCounter) = Nothing
        Next
        For CheckCounter = 0 To GetUbound(MamezuTateTextBoxObject, 0)
            MamezuTateTextBoxObject(CheckCounter) = Nothing
        Next
        For CheckCounter = 0 To GetUbound(MamezuArrowObject, 0)
            MamezuArrowObject(CheckCounter) = Nothing
        Next
        For CheckCounter = 0 To GetUbound(MamezuEllipseObject, 0)
            MamezuEllipseObject(CheckCounter) = Nothing
        Next
        For CheckCounter = 0 To GetUbound(MamezuRectObject, 0)
            MamezuRectObject(CheckCounter) = Nothing
        Next
        For CheckCounter = 0 To GetUbound(MamezuLineObject, 0)
            MamezuLineObject(CheckCounter) = Nothing
        Next
        For CheckCounter = 0 To GetUbound(MamezuBracketsObject, 0)
            MamezuBracketsObject(CheckCounter) = Nothing
        Next
        For CheckCounter = 0 To GetUbound(MamezuCurlyBraceObject, 0)
            MamezuCurlyBraceObject(CheckCounter) = Nothing
        Next
        For CheckCounter = 0 To GetUbound(MamezuLeftBracketObject, 0)
            MamezuLeftBracketObject(CheckCounter) = Nothing
        Next
        For CheckCounter = 0 To GetUbound(MamezuLineBalloonObject, 0)
            MamezuLineBalloonObject(CheckCounter) = Nothing
        Next
        For CheckCounter = 0 To GetUbound(MamezuPolygonObject, 0)
            MamezuPolygonObject(CheckCounter) = Nothing
        Next
        For CheckCounter = 0 To GetUbound(MamezuPoleObject, 0)
            MamezuPoleObject(CheckCounter) = Nothing
        Next
        For CheckCounter = 0 To GetUbound(MamezuGroupObject, 0)
            MamezuGroupObject(CheckCounter) = Nothing
        Next
        For CheckCounter = 0 To GetUbound(MamezuMeasureObject, 0)
            MamezuMeasureObject(CheckCounter) = Nothing
        Next
        For CheckCounter = 0 To GetUbound(MamezuLeadObject, 0)
            MamezuLeadObject(CheckCounter) = Nothing
        Next

        ' After this every Mamezu*Object array is Nothing, so any code that indexes them must
        ' build them again first.
        MamezuYokoTextBoxObject = Nothing
        MamezuTateTextBoxObject = Nothing
        MamezuArrowObject = Nothing
        MamezuEllipseObject = Nothing
        MamezuRectObject = Nothing
        MamezuLineObject = Nothing
        MamezuBracketsObject = Nothing
        MamezuCurlyBraceObject = Nothing
        MamezuLeftBracketObject = Nothing
        MamezuLineBalloonObject = Nothing
        MamezuPolygonObject = Nothing
        MamezuPoleObject = Nothing
        MamezuGroupObject = Nothing
        MamezuMeasureObject = Nothing
        MamezuLeadObject = Nothing
    End Sub

    ''' <summary>
    ''' A creation failure is only shown in a message box and not rethrown, so the caller goes on as
    ''' if the folder exists.
    ''' </summary>
    Private Sub CreatWorkFolder(ByVal strTempFolderPath As String)
        Dim e As Exception
        Try
            If DirectoryExists(strTempFolderPath) = False Then
                System.IO.Directory.CreateDirectory(strTempFolderPath)
            End If
        Catch ex As Exception
            e = ex
            MessageBox.Show(e.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub FileToFolderCopy(ByVal strSrcFile As String, ByVal strDestFolderPath As String)
        Dim uFileOp As cAPIFunctions.SHFILEOPSTRUCT
        Dim retshort As Integer
        Dim pFlag As Integer
        uFileOp = New cAPIFunctions.SHFILEOPSTRUCT
        ' The three flag values are summed into one bitmask for fFlags; each is added once, so the
        ' sum equals their bitwise Or.
        pFlag = 4
        pFlag = pFlag + 16
        pFlag = pFlag + 1024
        With uFileOp
            .hwnd = Handle.ToInt32
            .wFunc = 2
            ' SHFileOperation reads pFrom and pTo as lists ended by a double null, which is why
            ' two null characters are appended to the single path.
            .pFrom = strSrcFile & vbNullChar & vbNullChar
            .pTo = strDestFolderPath & vbNullChar & vbNullChar
            .fFlags = pFlag
        End With

        retshort = cAPIFunctions.SHFileOperation(uFileOp)
        ' The copy is run again through ReTryCopyFileByVBNET whatever SHFileOperation returned;
        ' retshort is not checked.
        ReTryCopyFileByVBNET(strSrcFile, strDestFolderPath)
    End Sub

    Private Sub btnHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHelp.Click
        frmMamezuHelp.ShowDialog(Me)
    End Sub


    Private Sub cmdForBeforeMamezu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' The first picture has no earlier slot to copy from. For emPicNum = 3 the next line
        ' checks MamezuPicArray(2) and returns if it is empty.
        If emPicNum = 1 Then Return
        If MamezuPicArray(emPicNum - 1) = String.Empty Then Return

        ' The earlier mamezu is pasted into ExMamezu first; only then is the bitmap rebuilt from
        ' the slot's file name.
        PasteFormerMamezu(ExMamezu, emPicNum, cAlbumObjectDraw.PictureFrom.MM_FromCommentInfo)
        MakeMamezuPictureBitmap(emMamezuPicArray, False, EnumMamezuKind.MM_MamezuExchange)
    End Sub

    Private Sub cmdMamezuOpenFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        MamezuOpenFile(ExMamezu, emPicNum, cAlbumObjectDraw.PictureFrom.MM_FromCommentInfo)
        ' Opening a file while the mamezu area is minimized restores it through the maximize
        ' button, so the new picture is visible.
        If FlagMamezuMinimized = True Then
            btnMaximize.PerformClick()
        End If
        MakeMamezuPictureBitmap(emMamezuPicArray, False, EnumMamezuKind.MM_MamezuExchange)
    End Sub

    Private Sub LabelColor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' Tag holds the swatch's grid index 0 to 39 given in ArrangeLabelColor; it is mapped to
        ' the album colour index before the font colour is applied.
        Dim Index As Integer = CInt(DirectCast(eventSender, Label).Tag)
        PanelFontColor.Visible = False
        FlagPanelFontColorShow = False
        CommentInfoFontColorIndex = GetAlbumIndexFromColorIndex(Index)
        CommentInfoDoFontColor()

        ' The undo entry follows the text box picked in m_PHFTCSelect; with neither title nor
        ' comment selected the colour changes but no undo step is reserved.
        If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle Then
            ReserveReDoUnDo(EnumReDoUnDoKind.MM_Title, 0, "")
        ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment Then
            ReserveReDoUnDo(EnumReDoUnDoKind.MM_Comment, 0, "")
        End If

    End Sub

    Private Sub ArrangeLabelColor()
        Dim sw As Byte
        Dim lh As Byte
        Dim wkPic As System.Windows.Forms.PictureBox

        wkPic = PicFontButton2
        ' The button picture is moved onto the form and set 3 pixels in from the split button's
        ' left edge, with its bottom flush with the button's bottom.
        With wkPic
            .Parent = Me
            .Left = ToolStrip2.Left + フォントの色ToolStripSplitButton2.Bounds.Left + 3
            .Top = ToolStrip2.Top + フォントの色ToolStripSplitButton2.Bounds.Height - wkPic.Height
        End With

        ' Builds a grid of 5 rows by 8 columns, index sw * 8 + lh. For sw = 2, lh = 3 the label is
        ' index 19, Left = Nmax + 60, Top = 55.
        For sw = 0 To 4
            For lh = 0 To 7
                ' A new label is made and wired on each call, so the LabelColor array needs at
                ' least 40 slots and calling this twice adds a second set of labels and handlers.
                LabelColor(sw * 8 + lh) = New System.Windows.Forms.Label
                PanelFontColor.Controls.Add(LabelColor(sw * 8 + lh))
                With LabelColor(sw * 8 + lh)
                    .BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
                    .Left = Nmax + lh * 20

                    .Top = 15 + sw * 20
                    .Width = 15
                    .Height = 15
                    ' The swatch colour comes from the same 0 to 39 index that LabelColor_Click
                    ' later reads back out of Tag.
                    .BackColor = cAlbum2.ToColor(mObjectDraw.retColor(sw * 8 + lh))
                    .Tag = sw * 8 + lh
                    .Visible = True
                End With
                AddHandler LabelColor(sw * 8 + lh).Click, AddressOf LabelColor_Click

            Next
        Next
        ' Width spans the first row plus 20 pixels: 7 * 20 + 15 + 20 = 175, whatever Nmax is.
        PanelFontColor.Width = LabelColor(7).Left + LabelColor(7).Width - LabelColor(0).Left + 20
        ' Height reaches the bottom of the last label (Top 95 + 15) plus Nmax, giving 110 + Nmax.
        PanelFontColor.Height = LabelColor(39).Top + LabelColor(39).Height + Nmax

        ' Tooltips follow the grid's reading order, one row of eight colours per group below.
        Me.ToolTip1.SetToolTip(LabelColor(0), "黒")
        Me.ToolTip1.SetToolTip(LabelColor(1), "茶")
        Me.ToolTip1.SetToolTip(LabelColor(2), "オリーブ")
        Me.ToolTip1.SetToolTip(LabelColor(3), "濃い緑")
        Me.ToolTip1.SetToolTip(LabelColor(4), "濃い青緑")
        Me.ToolTip1.SetToolTip(LabelColor(5), "濃い青")
        Me.ToolTip1.SetToolTip(LabelColor(6), "インディゴ")
        Me.ToolTip1.SetToolTip(LabelColor(7), "80%灰色")

        Me.ToolTip1.SetToolTip(LabelColor(8), "濃い赤")
        Me.ToolTip1.SetToolTip(LabelColor(9), "オレンジ")
        Me.ToolTip1.SetToolTip(LabelColor(Nmax), "濃い黄")      'Dark Yellow
        Me.ToolTip1.SetToolTip(LabelColor(11), "緑")
        Me.ToolTip1.SetToolTip(LabelColor(12), "青緑")       'Teal(深緑色)
        Me.ToolTip1.SetToolTip(LabelColor(13), "青")
        Me.ToolTip1.SetToolTip(LabelColor(14), "ブルーグレー")
        Me.ToolTip1.SetToolTip(LabelColor(15), "50%灰色")

        Me.ToolTip1.SetToolTip(LabelColor(16), "赤")
        Me.ToolTip1.SetToolTip(LabelColor(17), "薄いオレンジ")
        Me.ToolTip1.SetToolTip(LabelColor(18), "ライム")
        Me.ToolTip1.SetToolTip(LabelColor(19), "シーグリーン")
        Me.ToolTip1.SetToolTip(LabelColor(20), "アクア")
        Me.ToolTip1.SetToolTip(LabelColor(21), "薄い青")
        Me.ToolTip1.SetToolTip(LabelColor(22), "紫")
        Me.ToolTip1.SetToolTip(LabelColor(23), "40%灰色")

        Me.ToolTip1.SetToolTip(LabelColor(24), "ピンク")      'pink
        Me.ToolTip1.SetToolTip(LabelColor(25), "ゴールド")
        Me.ToolTip1.SetToolTip(LabelColor(26), "黄")
        Me.ToolTip1.SetToolTip(LabelColor(27), "明るい緑")    'bright green
        Me.ToolTip1.SetToolTip(LabelColor(28), "水色")    'turquoise
        Me.ToolTip1.SetToolTip(LabelColor(29), "スカイブルー") 'skyblue
        Me.ToolTip1.SetToolTip(LabelColor(30), "プラム")     'plum
        Me.ToolTip1.SetToolTip(LabelColor(31), "25%灰色")

        Me.ToolTip1.SetToolTip(LabelColor(32), "ローズ")
        Me.ToolTip1.SetToolTip(LabelColor(33), "ベージュ")
        Me.ToolTip1.SetToolTip(LabelColor(34), "薄い黄")
        Me.ToolTip1.SetToolTip(LabelColor(35), "薄い緑")
        Me.ToolTip1.SetToolTip(LabelColor(36), "薄い水色")   'pale Turquoise
        Me.ToolTip1.SetToolTip(LabelColor(37), "ペールブルー") 'pale blue
        Me.ToolTip1.SetToolTip(LabelColor(38), "ラベンダー")
        Me.ToolTip1.SetToolTip(LabelColor(39), "白")
    End Sub

    ''' <summary>
    ''' Paints the main picture first and then the mamezu picture; each falls back to showing its
    ''' empty panel when no handle is loaded.
    ''' </summary>
    Private Sub CommentInfoAllPictureShow()
        CommentInfoPictureShow()
        CommentInfoMamezuPictureShow()
    End Sub

    Private Sub CommentInfoPictureShow()
        Dim PicSizeHeigh As Integer
        Dim PicSizeWidth As Integer


        ' With no bitmap handle nothing is painted; the panels are only made visible.
        If hBitmap = 0 Then
            BackPanel.Visible = True
            PicView.Visible = True
        Else
            GetPicSizeLong(PicSizeWidth, PicSizeHeigh)
            PicturePaint(hBitmap, PicSizeWidth, PicSizeHeigh)
        End If

    End Sub

    Private Sub CommentInfoMamezuPictureShow()
        Dim PicSizeHeigh As Integer
        Dim PicSizeWidth As Integer

        ' IsMamezuFileType decides which handle is used, so a loaded handle of the other type is
        ' ignored here.
        If IsMamezuFileType = cAlbumMamezuArray.MamezuFileType.MM_MamezuBitmap Then
            If hMamezuBitmap = 0 Then
                ExMamezuPanel.Visible = True
            Else
                GetMamezuPicSizeLong(PicSizeWidth, PicSizeHeigh)
                MamezuPicturePaint(hMamezuBitmap, PicSizeWidth, PicSizeHeigh)
            End If
        Else
            If hMamezuEMF = 0 Then
                ExMamezuPanel.Visible = True
            Else
                GetMamezuPicSizeLong(PicSizeWidth, PicSizeHeigh)
                MamezuPicturePaint(hMamezuEMF, PicSizeWidth, PicSizeHeigh)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Both bars are read, even if only one moved. The Old* values are updated only after the
    ''' repaint, so they still hold the earlier position while CommentInfoPictureShow runs.
    ''' </summary>
    Private Sub ScrollChange()
        HScrollValue = HScroll1.Value
        VScrollvalue = VScroll1.Value
        CommentInfoPictureShow()
        OldHScrollValue = HScrollValue
        OldVScrollValue = VScrollvalue
    End Sub

    Private Sub Frame1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Frame1.MouseDown

        ResetObjectDrawMode(True)

    End Sub

    Private Sub Frame2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Frame2.MouseDown

        ResetObjectDrawMode(True)

    End Sub


    Private Sub HScroll1_Change(ByVal newScrollValue As Integer)
        ' While FlagScroll is set, value changes made from code do not trigger a repaint.
        If FlagScroll = True Then Exit Sub
        ScrollChange()
    End Sub

    ''' <summary>
    ''' Unlike ScrollChange this takes the value passed in by the event and updates only the
    ''' horizontal position, leaving VScrollvalue as it was.
    ''' </summary>
    Private Sub HScroll1_Scroll_Renamed(ByVal newScrollValue As Integer)
        If FlagScroll = True Then Exit Sub
        HScrollValue = newScrollValue
        CommentInfoPictureShow()
        OldHScrollValue = HScrollValue
    End Sub

    Private Sub HScrollComment_Change(ByVal newScrollValue As Integer)
        ' The text box is shifted against the scroll value inside its container; a value of 30
        ' puts its left edge at -30, showing the part from 30 pixels in.
        TextComment.Left = -(newScrollValue)
        Me.Refresh()

    End Sub

    Private Sub HScrollComment_Scroll_Renamed(ByVal newScrollValue As Integer)
        TextComment.Left = -(newScrollValue)

        Me.Refresh()
    End Sub

    Private Sub VScrollComment_Change(ByVal newScrollValue As Integer)
        ' Same scheme for the vertical bar: a value of 30 sets Top to -30.
        TextComment.Top = -(newScrollValue)
        Me.Refresh()

    End Sub

    Private Sub VScrollComment_Scroll_Renamed(ByVal newScrollValue As Integer)
        TextComment.Top = -(newScrollValue)

        Me.Refresh()
    End Sub

    Public Sub mnuAlbumDisplay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAlbumDisplay.Click

        ' The shared display mode and the all-pictures flag are set before the dialog opens, so
        ' the dialog can read them as it loads.
        cPublicVar.emDisplayPic = cPublicVar.DisplayPic.MM_Album
        cPublicVar.m_FlagDisplayAllPic = False
        frmDisplaySelect.ShowDialog(Me)

    End Sub

    Public Sub mnuAllPictureForPresentTitle_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuAllPictureForPresentTitle.Click
        Me.btnAllPictureForPresentTitle.PerformClick()
    End Sub

    Public Sub mnuBeforeTC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuBeforeTC.Click
        ' The request goes to whichever of title or comment is selected; with neither selected the
        ' menu item does nothing.
        If FlagCTSelected = cPublicVar.TextBoxType.TitleType Then
            btnForBeforeTitle.PerformClick()
        ElseIf FlagCTSelected = cPublicVar.TextBoxType.CommentType Then
            btnForBeforeComment.PerformClick()
        End If
    End Sub

    Public Sub mnuMamezuEdit2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        ' The menu item's Tag picks the action. Values with no case, such as 1, 3, 6, 10 and 13,
        ' fall through and do nothing.
        Dim Index As Integer = DirectCast(eventSender, ToolStripMenuItem).Tag

        Select Case Index


            Case 2 '切り取り
                ' Cut copies the object with its file before MamezuClear, which also reserves an
                ' undo step.
                MamezuObjectCopyWithFile()
                MamezuClear()

            Case 4 'コピー

                Dim src As Image
                Dim strMamezuFullPath As String
                ' The file path is the temp data folder, then the mamezu work folder name, then
                ' the slot's file name.
                strMamezuFullPath = cPublicVar.m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuWorkFolder & emMamezuPicArray
                ' The extension test ignores case, so .emf and .EMF both take the metafile path.
                Select Case System.IO.Path.GetExtension(strMamezuFullPath).ToUpper
                    Case ".EMF"
                        Dim hENMF As Integer
                        hENMF = cAPIFunctions.GetEnhMetaFile(strMamezuFullPath)
                        If hENMF <> 0 Then
                            cAlbumMamezuDraw.PutEnhMetaFileOnClipboard(Me, hENMF)
                        End If
                    Case Else
                        ' The image is drawn into a new Bitmap for the clipboard so the source can
                        ' be disposed at once and its file is not held open.
                        src = CreatePictureFromFile(strMamezuFullPath)
                        If src IsNot Nothing Then
                            My.Computer.Clipboard.Clear()
                            My.Computer.Clipboard.SetImage(New Bitmap(src))
                            src.Dispose()
                        End If

                End Select

            Case 5 'ファイルコピー
                MamezuObjectCopyWithFile()

            Case 7

                ' Pastes the clipboard into ExMamezu for this slot, then the bitmap is rebuilt
                ' from the slot's file name before the area is restored.
                mClipBoard.MamezuShowFromClipBoard(ExMamezu, emPicNum, cAlbumObjectDraw.PictureFrom.MM_FromCommentInfo)

                MakeMamezuPictureBitmap(emMamezuPicArray, False, EnumMamezuKind.MM_MamezuExchange)

                If FlagMamezuMinimized = True Then
                    btnMaximize.PerformClick()
                End If

            Case 8
                CommentInfoAllMamezuObjectPaste()
                If FlagMamezuMinimized = True Then
                    btnMaximize.PerformClick()
                End If

            Case 9
                mnuMainPicObjectPaste_Click(mnuMainPicObjectPaste, New System.EventArgs())
                If FlagMamezuMinimized = True Then
                    btnMaximize.PerformClick()
                End If

            Case 11 ' 前の豆図を貼る
                btnForBeforeMamezu.PerformClick()
            Case 12 ' 豆図を開く
                btnMamezuOpenFile.PerformClick()

            Case 14 ' 上へ
                btnUp.PerformClick()
            Case 15 ' 下へ
                btnDown.PerformClick()
            Case 16 ' 豆図を削除
                ' Each delete path disables the mamezu buttons before clearing.
                CmdMamezuEnabledChange(False)
                CommentInfoDeleteThisMamezu()
            Case 17 'これ以降削除
                CmdMamezuEnabledChange(False)
                CommentInfoDeleteAfterThisMamezu()
            Case 18 'すべての豆図を削除
                CmdMamezuEnabledChange(False)
                CommentInfoDeleteAllMamezu()


        End Select

    End Sub
    ''' <summary>
    ''' The clip picture and object state are reset first, then SubMamezuClear blanks the picture.
    ''' The default True records an undo step; pass False to skip it.
    ''' </summary>
    Private Sub MamezuClear(Optional ByVal FlagReserveReDoUnDo As Boolean = True)

        DeleteClipPic(1)
        InitialObjectReset(1, True)

        SubMamezuClear(FlagReserveReDoUnDo)

    End Sub
    Private Sub SubMamezuClear(ByVal FlagReserveReDoUnDo As Boolean)
        Dim g As Graphics

        PictClear(ExMamezu)

        If MamezuImage IsNot Nothing Then
            MamezuImage.Dispose()
            MamezuImage = Nothing
        End If

        With Me.ExMamezu
            ' A new light gray bitmap the size of the control replaces the old one. MamezuImage
            ' gets a clone, so it does not share pixels with the displayed image.
            .Image = New Bitmap(.Width, .Height)
            g = System.Drawing.Graphics.FromImage(.Image)
            g.Clear(cAlbum2.ToColor(RGB(192, 192, 192)))
            g.Dispose()

            MamezuImage = CType(.Image.Clone, Image)
        End With

        lblNoMamezuShow()

        ' Only the handle matching the current file type is freed and zeroed; a handle of the
        ' other type is left as it is.
        If IsMamezuFileType = cAlbumMamezuArray.MamezuFileType.MM_MamezuBitmap Then
            If hMamezuBitmap <> 0 Then
                DeleteObject(hMamezuBitmap)
                hMamezuBitmap = 0
            End If
        Else
            If hMamezuEMF <> 0 Then
                DeleteEnhMetaFile(hMamezuEMF)
                hMamezuEMF = 0
            End If
        End If
        ' The slot goes back to its empty state: hidden, no file name, large size.
        emMamezuShowArray = False
        emMamezuPicArray = String.Empty
        emMamezuSizeArray = EnumMamezuSize.MM_Large
        If FlagReserveReDoUnDo = True Then
            ReserveReDoUnDo(EnumReDoUnDoKind.MM_Mamezu_AutoShape, 0, "")
        End If

    End Sub

    Private Sub CommentInfoDeleteThisMamezu()
        MamezuClear()

    End Sub

    Private Sub CommentInfoDeleteAfterThisMamezu()

        Dim PicCounter As Integer
        Dim PageCounter As Integer
        Dim wkPicNum As Integer
        Dim wkPicPos As Integer

        ' Errors are skipped from here on, so a failing step does not stop the rest and the cursor
        ' is still restored at the end.
        Me.Cursor = Cursors.WaitCursor
        On Error Resume Next
        MamezuClear()
        ' The picture number is captured here for SubDeleteAlbumObject, and the box index is one
        ' less than GetPicPos, so the loop begins at the current picture's box.
        wkPicNum = emPicNum
        wkPicPos = GetPicPos(emPicNum) - 1
        ' Each album form mamezu box from the current one to the last is hidden and emptied;
        ' earlier boxes stay.
        For PicCounter = wkPicPos To GetUbound(cAlbum1.m_AlbumForm.ExMamezu, 0)
            cAlbum1.m_AlbumForm.ExMamezu(PicCounter).Visible = False
            cAlbum1.m_AlbumForm.ExMamezu(PicCounter).Image = Nothing
            PictClear(cAlbum1.m_AlbumForm.ExMamezu(PicCounter))
        Next

        ' Album objects are deleted from wkPicNum through the total count that GetTotalKosu gives
        ' for the page count, then CheckMaxMamezuNum runs.
        SubDeleteAlbumObject(1, wkPicNum, GetTotalKosu(m_TotalpageNum))

        CheckMaxMamezuNum()
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub CommentInfoDeleteAllMamezu()
        Dim PicCounter As Integer
        Dim dlgRep As DialogResult


        'すべての豆図を削除します。よろしいですか。
        dlgRep = MessageBox.Show("すべての豆図を削除します。よろしいですか。", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
        ' Only No cancels; DoEvents then lets the form repaint after the dialog closes, before the
        ' long work starts.
        If dlgRep = Windows.Forms.DialogResult.No Then Exit Sub
        Application.DoEvents()

        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        MamezuClear()
        ' Unlike delete-after, every album form box from index 0 is hidden and the objects are
        ' deleted from picture 1.
        For PicCounter = 0 To GetUbound(cAlbum1.m_AlbumForm.ExMamezu, 0)
            cAlbum1.m_AlbumForm.ExMamezu(PicCounter).Visible = False
            cAlbum1.m_AlbumForm.ExMamezu(PicCounter).Image = Nothing
            PictClear(cAlbum1.m_AlbumForm.Exmamezu(PicCounter))
        Next

        SubDeleteAlbumObject(1, 1, GetTotalKosu(m_TotalpageNum))
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub TextTitle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextTitle.Click
        ' A click on the title box runs the same handling as the title receiving focus.
        ExTitleGotFocus()
    End Sub


End Class
End Namespace

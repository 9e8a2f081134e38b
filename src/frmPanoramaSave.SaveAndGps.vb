' Saves the composite picture on this form as a JPEG, copies GPS Exif data from the source photos
' into it, and handles the trim-polygon coordinate mapping and a few menu commands.
' btnSaveAs_Click checks the registration flag, the folder name and VarSetting, then asks for a
' file name and calls PanoramaSave. PanoramaSave shows the waiting panel and copies a source photo
' to a temporary dummy file. It saves the picture with that dummy plus a chosen JPEG quality, then
' calls AddGPSInfo and can move the originals into a subfolder. AddGPSInfo gets its values from
' SetGPSData, which fills ListView1 with Exif text and reads it back through GetGPSDataItem. The
' caller hides the waiting panel after PanoramaSave returns.
Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
Partial Public Class frmPanoramaSave
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the one point being edited (index m_PolygonIndex) from screen coordinates back into
    ''' m_TrimPolygon in image coordinates, then recomputes the polygon's center and bounding box;
    ''' any exception is swallowed, leaving the trim polygon as far as it got.
    ''' </summary>
    Private Sub TrimRenewalOnePointPolygonClass()
        If cDrawPicture.GetUbound(mPolygonObject.m_PolygonPoint, 0) < mPolygonObject.m_PolygonIndex Then
            Exit Sub
        End If

        Try
            With cPublicVar.m_TrimPolygon
                ' The point is written only when the index is a valid slot of the trim polygon (0
                ' to NumPoint - 1); otherwise only the recalculation below runs.
                If (mPolygonObject.m_PolygonIndex >= 0) And (mPolygonObject.m_PolygonIndex <= .NumPoint - 1) Then
                    .PX(mPolygonObject.m_PolygonIndex) = Me.GetMapX(mPolygonObject.m_PolygonPoint(mPolygonObject.m_PolygonIndex).x)
                    .PY(mPolygonObject.m_PolygonIndex) = Me.GetMapY(mPolygonObject.m_PolygonPoint(mPolygonObject.m_PolygonIndex).y)
                End If
            End With

            ' The screen-point array is cleared both before and after the recalculation, so it is
            ' Nothing whenever this method finishes without an exception.
            mPolygonObject.m_PolygonPoint = Nothing
            mPolygonObject.CalcCenter(cPublicVar.m_TrimPolygon)
            mPolygonObject.CalcBoundingBox(cPublicVar.m_TrimPolygon)
            mPolygonObject.m_PolygonPoint = Nothing
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Converts a screen X inside the picture box to image X: add the horizontal scroll offset,
    ''' remove the picture's left margin, and divide by the display scale PictW / bW. Example: PictW
    ''' 800, bW 400 gives scale 2; scroll 100, X 300, PicLeft 20 gives (100 + 300 - 20) / 2 = 190.
    ''' </summary>
    Private Function GetMapX(ByVal X As Single) As Single
        Dim bX As Single
        bX = PictW / bW
        GetMapX = (HScrollValue + X - PicLeft) / bX
    End Function

    ''' <summary>
    ''' Same as GetMapX for Y, using the vertical scroll value and PicTop; the scale also comes from
    ''' the widths, so both axes share one scale.
    ''' </summary>
    Private Function GetMapY(ByVal Y As Single) As Single
        Dim bX As Single
        bX = PictW / bW
        GetMapY = (VScrollvalue + Y - PicTop) / bX
    End Function

    ''' <summary>
    ''' Inverse of GetMapX: image X 190 with scale 2, scroll 100 and PicLeft 20 gives -100 + 380 +
    ''' 20 = 300, the screen X it came from.
    ''' </summary>
    Private Function GetX(ByVal X As Single) As Single
        Dim bX As Single
        bX = PictW / bW
        GetX = -HScrollValue + X * bX + PicLeft
    End Function

    ''' <summary>
    ''' Inverse of GetMapY, using the same width-based scale.
    ''' </summary>
    Private Function GetY(ByVal Y As Single) As Single
        Dim bX As Single
        bX = PictW / bW
        GetY = -VScrollvalue + Y * bX + PicTop
    End Function

    ''' <summary>
    ''' Toggles between moving the whole polygon and moving a single vertex; DoEvents lets pending
    ''' messages be handled first, and Refresh repaints the picture for the new mode.
    ''' </summary>
    Private Sub mnuVertex2_Click(sender As Object, e As System.EventArgs) Handles mnuVertex2.Click
        Application.DoEvents()
        If mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint Then
            mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveOnePoint
        Else
            mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint
        End If
        Pict.Refresh()
    End Sub

    ''' <summary>
    ''' Hides the selection frame by emptying the trim area through SetTrimEmpty.
    ''' </summary>
    Private Sub 選択範囲枠非表示ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 選択範囲枠非表示ToolStripMenuItem.Click
        Application.DoEvents()
        SetTrimEmpty()
    End Sub

    ''' <summary>
    ''' Validates the subfolder name used when originals are moved. The checks run in this order:
    ''' empty, too long, bad characters. The first failure shows a message, puts focus back in the
    ''' text box and returns False.
    ''' </summary>
    Private Function CheckFolderName() As Boolean
        Dim strFolderName As String
        Dim strFolderBadName As String
        Dim msg As String

        strFolderName = Me.txtFolderName.Text
        strFolderBadName = String.Empty
        'フォルダ名格納用のフォルダ名が空欄であるとき
        If strFolderName = String.Empty Then
            msg = "フォルダ名が空欄です。"
            MessageBox.Show(msg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtFolderName.Select()
            Return False
        End If

        '半角で12文字以上入っているときはエラー
        If cAlbum1.GetLenB(strFolderName) > 12 Then
            msg = "フォルダ名は全角換算で6文字以内にして下さい。"
            MessageBox.Show(msg, "フリー版フォトマスターII Pro", _
            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtFolderName.SelectAll()
            Me.txtFolderName.Select()
            Return False
        End If

        ' IsFileNameValid reports the offending character back through strFolderBadName, and the
        ' message quotes it.
        If Not mUtility.IsFileNameValid(strFolderName, strFolderBadName) Then
            msg = "フォルダ名に使用できない文字""" & strFolderBadName & """が含まれています。再度設定し直してください。"
            Me.txtFolderName.SelectAll()
            Me.txtFolderName.Select()
            MessageBox.Show(msg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns True once the save path has run, including the GPS step and the optional move of
    ''' originals. Returns False only when no Shift-JIS-safe name can be made.
    ''' </summary>
    Private Function PanoramaSave(ByVal strSaveFilePath As String) As Boolean
        Dim strDummySaveFilePath As String
        Dim rtn As Integer
        Dim udtPictureInfo As cAPIFunctions.PictureInfo
        Dim strParentFolderPath As String
        Dim blnChangeFolderPath As Boolean
        Dim strOrgFileName As String
        Dim strFilePath As String
        Dim strFolderPath As String
        Dim strPictTakenDate As String
        Dim strFileName As String
        Dim n As Integer
        strFilePath = String.Empty

        strOrgFileName = strSaveFilePath
        blnChangeFolderPath = False
        strParentFolderPath = cDrawPicture.GetParentFolderPath(strSaveFilePath)
        ' Makes sure the folder path ends in a separator before file names are appended to it.
        If Not strParentFolderPath.Substring(strParentFolderPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
            strParentFolderPath = strParentFolderPath & cPublicVar.m_strPathSeparatorChar
        End If
        strFolderPath = Me.txtFolderName.Text
        ' Shown before any slow work; btnSaveAs_Click hides it on both the success and failure
        ' paths.
        Call ShowWaitingMessage()

        'Shift-JIS判定可能なフォルダ名に変更
        If Not cCheckShiftJIF.CheckShiftJIS(strSaveFilePath) Then
            ' If no Shift-JIS-safe name can be made, nothing is saved and False is returned. The
            ' waiting panel stays shown until the caller hides it.
            If Not cGPS.MakeShiftJisNameFile(strSaveFilePath, blnChangeFolderPath) Then
                Return False
            End If
        End If

        'パノラマ画像の位置情報取得用ダミーファイルの作成
        strDummySaveFilePath = strParentFolderPath & "photomasterphotomaster.jpg"
        ' Removes any leftover dummy file from an earlier run; failures here are ignored.
        Try
            If My.Computer.FileSystem.FileExists(strDummySaveFilePath) Then
                My.Computer.FileSystem.DeleteFile(strDummySaveFilePath)
            End If
        Catch

        End Try
        strPictTakenDate = String.Empty

        ' Searches the selected source files for the first one with a picture date. strFilePath is
        ' left at that file, or at the last file searched if none has a date, and that file
        ' becomes the template for the dummy.
        For n = 0 To cDrawPicture.GetUbound(frmMakePanorama.emstrFileNameArray, 0)
            strFileName = frmMakePanorama.emstrFileNameArray(n)
            strFilePath = frmMakePanorama.emstrParentFolderPath & frmMakePanorama.ThumbNailOrgFolderName & strFileName

            strPictTakenDate = mAlbumPictureSort.GetPictureDate(strFilePath, String.Empty)
            If Not strPictTakenDate = String.Empty Then
                Exit For
            End If
        Next n

        ' The dummy copy of a source photo is passed to every SaveBmpAsJpeg call below, together
        ' with the densities read from it.
        cDrawPicture.DummyFileCopy(strFilePath, strDummySaveFilePath)
        rtn = cDrawPicture.JPGInfo(strDummySaveFilePath, 0, 0, udtPictureInfo)
        ' A zero result from JPGInfo means the dummy's own quality is used, raised to at least 60
        ' (a quality of 40 becomes 60); any other result uses 95.
        If rtn = 0 Then
            If udtPictureInfo.quality < 60 Then udtPictureInfo.quality = 60
        Else
            udtPictureInfo.quality = 95
        End If

        ' The resize setting chooses the quality: the dummy's quality, the user's fixed
        ' emSaveQuality, or a search for a target file size.
        If emResizedFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_None Then
            rtn = cDrawPicture.SaveBmpAsJpeg(strSaveFilePath, hBitmap, strDummySaveFilePath, udtPictureInfo.x_dencity, udtPictureInfo.y_dencity, udtPictureInfo.quality, False, True, False, cPublicVar.EnumSubSampling.MM_422, 0)
        ElseIf emResizedFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_SaveQuality Then
            rtn = cDrawPicture.SaveBmpAsJpeg(strSaveFilePath, hBitmap, strDummySaveFilePath, udtPictureInfo.x_dencity, udtPictureInfo.y_dencity, emSaveQuality, False, True, False, cPublicVar.EnumSubSampling.MM_422, 0)
        ElseIf emResizedFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_SaveFileSize Then
            Dim nQuality As Integer
            Dim objFileInfo As System.IO.FileInfo
            Dim tmpSaveFileSize As Single
            nQuality = 95
            Me.Cursor = Cursors.WaitCursor
            ' Re-saves at qualities 95, 93, ... 1 until the file is smaller than emSaveFileSize.
            ' That is at most 48 saves, and the last pass uses quality 1.
            Do
                rtn = cDrawPicture.SaveBmpAsJpeg(strSaveFilePath, hBitmap, strDummySaveFilePath, udtPictureInfo.x_dencity, udtPictureInfo.y_dencity, nQuality, False, True, False, cPublicVar.EnumSubSampling.MM_422, 0)

                objFileInfo = New System.IO.FileInfo(strSaveFilePath)
                tmpSaveFileSize = objFileInfo.Length
                ' Size in KB, nudged up by just under 1 KB. "/" is floating division, so 1,536,000
                ' bytes gives about 1500.999 rather than a whole number.
                tmpSaveFileSize = (CSng((objFileInfo.Length + (1024 - 1)) / 1024))
                nQuality = nQuality - 2
            Loop Until tmpSaveFileSize < emSaveFileSize Or nQuality < 1
            Me.Cursor = Cursors.Default
        End If
        cDrawPicture.SafelyFileDelete(strDummySaveFilePath)

        ' Runs while the file still has the name that was saved, because AddGPSInfo swaps in a
        ' copy under that name.
        Call AddGPSInfo(strSaveFilePath)
        ' If a Shift-JIS-safe name was used for saving, the file is renamed to the name from the
        ' path the caller passed in.
        If blnChangeFolderPath = True Then cDrawPicture.SafelyFileReName(strSaveFilePath, System.IO.Path.GetFileName(strOrgFileName), True)

        ' Moves each selected original that exists in cDrawPicture.mstrPath into a subfolder named
        ' by txtFolderName under the save folder. Existing files there are overwritten, and a
        ' failed move skips only that file.
        If Me.CheckCopyOrgPics.Checked Then
            strParentFolderPath = strParentFolderPath & strFolderPath
            If Not My.Computer.FileSystem.DirectoryExists(strParentFolderPath) Then
                My.Computer.FileSystem.CreateDirectory(strParentFolderPath)
            End If

            strParentFolderPath = strParentFolderPath & cPublicVar.m_strPathSeparatorChar

            For n = 0 To cDrawPicture.GetUbound(frmMakePanorama.emstrFileNameArray, 0)
                strFileName = frmMakePanorama.emstrFileNameArray(n)
                strFilePath = cDrawPicture.mstrPath & strFileName
                If My.Computer.FileSystem.FileExists(strFilePath) Then
                    Try
                        My.Computer.FileSystem.MoveFile(strFilePath, strParentFolderPath & strFileName, True)
                    Catch
                    End Try
                End If
            Next n
        End If
        Return True
    End Function

    ''' <summary>
    ''' Draws the waiting text centered in the panel on every repaint.
    ''' </summary>
    Private Sub PanelWaitingMessage_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles PanelWaitingMessage.Paint
        Dim msg As String
        Dim rc As RectangleF
        Dim drawString_format As StringFormat
        msg = "保存中です。しばらくお待ち下さい・・・"
        rc = New RectangleF(0, 0, (DirectCast(sender, Panel)).ClientRectangle.Width, (DirectCast(sender, Panel)).ClientRectangle.Height)
        drawString_format = New StringFormat()
        drawString_format.Alignment = StringAlignment.Center
        drawString_format.LineAlignment = StringAlignment.Center
        e.Graphics.DrawString(msg, New System.Drawing.Font("MS UI Gothic", 9, System.Drawing.FontStyle.Bold), New SolidBrush(cAlbum2.ToColor(RGB(64, 64, 64))), rc, drawString_format)
    End Sub

    ''' <summary>
    ''' Centers the panel on the form and brings it to the front. Refresh paints it at once, so the
    ''' text is visible during the blocking save that follows.
    ''' </summary>
    Private Sub ShowWaitingMessage()
        With PanelWaitingMessage
            .Parent = Me
            .Location = New Point((Me.Width - .Width) / 2, (Me.Height - .Height) / 2)
            .BringToFront()
            .Visible = True
            .Refresh()
        End With
    End Sub

    Private Sub HideWaitingMessage()
        PanelWaitingMessage.Visible = False
    End Sub

    ''' <summary>
    ''' Returns the second-column text of the first ListView1 row whose first column equals strItem
    ''' exactly, or an empty string. It reads whatever ExifDataShow last loaded into ListView1.
    ''' </summary>
    Private Function GetGPSDataItem(ByVal strItem As String) As String
        Dim i As Integer

        GetGPSDataItem = String.Empty
        With ListView1
            For i = 0 To .Items.Count - 1
                If strItem = .Items(i).Text Then
                    GetGPSDataItem = .Items(i).SubItems(1).Text
                    Exit For
                End If
            Next i
        End With
    End Function

    ''' <summary>
    ''' Fills tmpIDOKEIDO from the first selected source photo that has GPS data, and averages the
    ''' shooting direction over all selected photos that carry one. Returns False when no selected
    ''' photo has GPS data, or when latitude or longitude text is empty.
    ''' </summary>
    Private Function SetGPSData(ByRef tmpIDOKEIDO As frmPanoramaSave.IDOKEIDO, ByRef tmpImageDirection As Single) As Boolean
        Dim strTmp As String
        Dim flagIDO As Boolean
        Dim flagKEIDO As Boolean
        Dim i As Integer
        Dim tmpSingle As Single
        Dim tmpInteger As Integer
        Dim tmpDouble As Single
        Dim sSngArray() As Single
        Dim ImageDirectionnum As Single
        Dim ImageDirectiondenom As Single
        Dim tmpAvrImageDirection As Single
        Dim strFilePath As String
        Dim strParentFolderPath As String
        Dim nIndex As Integer
        flagIDO = False
        flagKEIDO = False
        strParentFolderPath = frmMakePanorama.GetStage2ParentFolderPath()
        strFilePath = String.Empty

        Dim n As Integer
        ' Only indices up to Stage2SelectedIndexArray(1) that are also within emstrFileNameArray
        ' are checked.
        For n = 0 To frmMakePanorama.Stage2SelectedIndexArray(1)
            If n <= cDrawPicture.GetUbound(frmMakePanorama.emstrFileNameArray, 0) AndAlso cGPS.HasGPSInfo(strParentFolderPath & frmMakePanorama.emstrFileNameArray(n)) Then
                strFilePath = strParentFolderPath & frmMakePanorama.emstrFileNameArray(n)
                Exit For
            End If
        Next n

        If strFilePath = String.Empty Then
            Return False
        End If
        ' Loads this photo's Exif text into ListView1, so the GetGPSDataItem calls below read from
        ' it.
        cDrawPicture.ExifDataShow(strFilePath, System.IO.Path.GetFileName(strFilePath), Me.ListView1)

        tmpIDOKEIDO.IDORef = Me.GetGPSDataItem("緯度の南北")
        strTmp = Me.GetGPSDataItem("緯度")
        tmpIDOKEIDO.IDODeg = 0
        tmpIDOKEIDO.IDOMin = 0
        tmpIDOKEIDO.IDOSec = 0.0
        flagIDO = False

        ' Latitude text is split at the 度, 分 and 秒 markers. The flag is set as soon as the text is
        ' non-empty, so zeros remain if no marker parses.
        If strTmp <> String.Empty Then
            flagIDO = True
            i = strTmp.IndexOf("度")
            If i >= 0 Then
                tmpDouble = (Val(strTmp.Substring(0, i)))
                tmpInteger = Math.Floor(tmpDouble)
                tmpDouble = tmpDouble - tmpInteger
                ' Whole degrees: minutes and seconds are read from the text that follows. Example:
                ' "35度17分11.76秒" gives 35, 17, 11.76.
                If tmpDouble = 0 Then

                    tmpIDOKEIDO.IDODeg = tmpInteger
                    strTmp = strTmp.Substring(i + 1)
                    If strTmp <> String.Empty Then
                        i = strTmp.IndexOf("分")
                        If i >= 0 Then
                            tmpDouble = (Val(strTmp.Substring(0, i)))
                            tmpInteger = Math.Floor(tmpDouble)
                            tmpDouble = tmpDouble - tmpInteger
                            ' Fractional minutes are split into whole minutes and seconds rounded
                            ' to 3 places: "35度17.196分" gives 17 minutes and 11.76 seconds.
                            If tmpDouble = 0 Then
                                tmpIDOKEIDO.IDOMin = tmpInteger
                                strTmp = strTmp.Substring(i + 1)

                                If strTmp <> String.Empty Then
                                    i = strTmp.IndexOf("秒")
                                    If i >= 0 Then
                                        tmpSingle = (Val(strTmp.Substring(0, i)))
                                        tmpIDOKEIDO.IDOSec = tmpSingle
                                    End If
                                End If
                            Else
                                tmpIDOKEIDO.IDOMin = tmpInteger
                                tmpIDOKEIDO.IDOSec = Math.Round(tmpDouble * 60, 3)
                            End If
                        End If
                    End If
                Else
                    tmpIDOKEIDO.IDODeg = tmpInteger
                    tmpSingle = (tmpDouble * 60)
                    tmpDouble = tmpSingle

                    tmpInteger = Math.Floor(tmpDouble)

                    tmpDouble = tmpDouble - tmpInteger
                    tmpIDOKEIDO.IDOMin = tmpInteger
                    tmpIDOKEIDO.IDOSec = Math.Round((tmpDouble * 60), 3)
                End If
            End If
        End If

        tmpIDOKEIDO.KEIDORef = Me.GetGPSDataItem("経度の東西")
        '経緯度
        strTmp = Me.GetGPSDataItem("経度")
        tmpIDOKEIDO.KEIDODeg = 0
        tmpIDOKEIDO.KEIDOMin = 0
        tmpIDOKEIDO.KEIDOSec = 0.0
        ' Longitude is parsed by the same three cases as latitude.
        If strTmp <> String.Empty Then
            flagKEIDO = True
            i = strTmp.IndexOf("度")
            If i >= 0 Then
                tmpDouble = (Val(strTmp.Substring(0, i)))
                tmpInteger = Math.Floor(tmpDouble)
                tmpDouble = tmpDouble - tmpInteger
                If tmpDouble = 0 Then
                    tmpIDOKEIDO.KEIDODeg = tmpInteger
                    strTmp = strTmp.Substring(i + 1)
                    If strTmp <> String.Empty Then
                        i = strTmp.IndexOf("分")
                        If i >= 0 Then
                            tmpDouble = (Val(strTmp.Substring(0, i)))
                            tmpInteger = Math.Floor(tmpDouble)
                            tmpDouble = tmpDouble - tmpInteger
                            If tmpDouble = 0 Then
                                tmpIDOKEIDO.KEIDOMin = tmpInteger
                                strTmp = strTmp.Substring(i + 1)

                                If strTmp <> String.Empty Then
                                    i = strTmp.IndexOf("秒")
                                    If i >= 0 Then
                                        tmpSingle = (Val(strTmp.Substring(0, i)))
                                        tmpIDOKEIDO.KEIDOSec = tmpSingle
                                    End If
                                End If
                            Else
                                tmpIDOKEIDO.KEIDOMin = tmpInteger
                                tmpIDOKEIDO.KEIDOSec = Math.Round(tmpDouble * 60, 3)
                            End If
                        End If
                    End If
                Else
                    tmpIDOKEIDO.KEIDODeg = tmpInteger
                    tmpSingle = (tmpDouble * 60)
                    tmpDouble = tmpSingle

                    tmpInteger = Math.Floor(tmpDouble)

                    tmpDouble = tmpDouble - tmpInteger
                    tmpIDOKEIDO.KEIDOMin = tmpInteger
                    tmpIDOKEIDO.KEIDOSec = Math.Round((tmpDouble * 60), 3)
                End If
            End If

        End If

        If flagIDO = False Or flagKEIDO = False Then
            Return False
        End If

        'Altitude.
        tmpIDOKEIDO.ImageDirectionRef = Me.GetGPSDataItem("撮影方向の基準")
        ' Altitude is the number before "(". Text without "(" leaves it at 0.
        strTmp = Me.GetGPSDataItem("高度")

        tmpIDOKEIDO.Altitude = 0.0
        If strTmp <> String.Empty Then
            i = strTmp.IndexOf("(")
            If i >= 0 Then
                tmpDouble = (Val(strTmp.Substring(0, i)))
                tmpIDOKEIDO.Altitude = tmpDouble
            End If
        End If

        nIndex = -1
        ' Every selected photo with GPS data and a non-empty direction adds one slot. A text
        ' "num/denom度" becomes num/denom, so "12345/100度" gives 123.45. If "/" is missing, the
        ' slot keeps 0 but still counts toward the average.
        For n = 0 To frmMakePanorama.Stage2SelectedIndexArray(1)
            If n > cDrawPicture.GetUbound(frmMakePanorama.emstrFileNameArray, 0) Then
                Continue For
            End If

            strFilePath = strParentFolderPath & frmMakePanorama.emstrFileNameArray(n)

            If Not cGPS.HasGPSInfo(strFilePath) Then
                Continue For
            End If
            cDrawPicture.ExifDataShow(strFilePath, System.IO.Path.GetFileName(strFilePath), Me.ListView1)
            strTmp = Me.GetGPSDataItem("撮影方向")
            If strTmp <> String.Empty Then


                nIndex = nIndex + 1
                ReDim Preserve sSngArray(nIndex)

                If strTmp <> String.Empty Then
                    i = strTmp.IndexOf("/")
                    If i >= 0 Then
                        ImageDirectionnum = (Val(strTmp.Substring(0, i)))
                        strTmp = strTmp.Substring(i + 1)
                        If strTmp <> String.Empty Then
                            i = strTmp.IndexOf("度")
                            ImageDirectiondenom = (Val(strTmp.Substring(0, i)))
                            sSngArray(nIndex) = ImageDirectionnum / ImageDirectiondenom
                        End If
                    End If
                End If
            End If
        Next n
        ' The mean of the slots: directions 120 and 130 give 125. With no slots, tmpImageDirection
        ' keeps the caller's value.
        tmpAvrImageDirection = 0
        For i = 0 To cDrawPicture.GetUbound(sSngArray, 0)
            tmpAvrImageDirection = tmpAvrImageDirection + sSngArray(i)
        Next i
        If cDrawPicture.GetUbound(sSngArray, 0) >= 0 Then
            tmpImageDirection = tmpAvrImageDirection / (cDrawPicture.GetUbound(sSngArray, 0) + 1)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds Exif GPS rationals from SetGPSData and writes them into a numbered copy of the saved
    ''' file. On success it replaces the saved file with the copy. On failure it warns the user and
    ''' removes the copy. Nothing is written when SetGPSData returns False.
    ''' </summary>
    Private Sub AddGPSInfo(ByVal strSaveFilePath As String)

        Dim udtGPSDATA As cPublicVar.GPSDATA
        Dim i As Integer
        Dim r As Integer
        Dim strCopiedFilePath As String
        Dim ParentFolderPath As String
        Dim strBaseName As String
        Dim strExt As String
        Dim strFileName As String
        Dim udtIDOKEIDO As IDOKEIDO
        Dim tmpImageDirection As Single
        udtIDOKEIDO = New IDOKEIDO
        If Not SetGPSData(udtIDOKEIDO, tmpImageDirection) Then
            Exit Sub
        End If


        udtGPSDATA.version1 = 2
        udtGPSDATA.version2 = 2
        udtGPSDATA.version3 = 0
        udtGPSDATA.version4 = 0

        '-------------------------------------------------------------------
        'Byte型  北緯(N) か、南緯(S) か（北緯=N（nが大文字）:78  南緯=S（sが大文字）:83）
        If udtIDOKEIDO.IDORef = "北緯" Then
            udtGPSDATA.piLatRef = Asc("N")
        Else
            udtGPSDATA.piLatRef = Asc("S")
        End If
        'Byte型  東経(E) か、西経(W) か（東経=E（eが大文字）:69  西経=W（wが大文字）:87）
        If udtIDOKEIDO.KEIDORef = "東経" Then
            udtGPSDATA.piLonRef = Asc("E")
        Else
            udtGPSDATA.piLonRef = Asc("W")
        End If

        '北緯35°17.196㌫=35°+17.196分
        '北緯35°17.196㌫=35°+17分+0.196分

        '緯度度(0 ～ 90)
        '緯度分(0 ～ 60)

        udtGPSDATA.LatDegnum = udtIDOKEIDO.IDODeg
        udtGPSDATA.LatDegdenom = 1
        udtGPSDATA.LatMinnum = udtIDOKEIDO.IDOMin
        udtGPSDATA.LatMindenom = 1
        ' Seconds are kept to 3 decimals as a rational over 1000: 11.76 seconds becomes
        ' 11760/1000. Degrees and minutes go over 1.
        udtGPSDATA.LatSecnum = CInt(udtIDOKEIDO.IDOSec * 1000)
        udtGPSDATA.LatSecdenom = 1000

        '経度度(0 ～ 180)
        '経度分(0 ～ 60)

        udtGPSDATA.LonDegnum = udtIDOKEIDO.KEIDODeg
        udtGPSDATA.LonDegdenom = 1
        udtGPSDATA.LonMinnum = udtIDOKEIDO.KEIDOMin
        udtGPSDATA.LonMindenom = 1
        udtGPSDATA.LonSecnum = CInt(udtIDOKEIDO.KEIDOSec * 1000)
        udtGPSDATA.LonSecdenom = 1000

        ' The reference is set only for these two texts.
        If udtIDOKEIDO.ImageDirectionRef = "真方位" Then
            udtGPSDATA.piImageDirectionRef = Asc("T")
        ElseIf udtIDOKEIDO.ImageDirectionRef = "磁気方位" Then
            udtGPSDATA.piImageDirectionRef = Asc("M")
        End If

        ' Direction is kept to 2 decimals (125.0 becomes 12500/100). Altitude becomes whole meters
        ' through CInt, which rounds halves to even, so 12.5 becomes 12.
        udtGPSDATA.ImageDirectionnum = CInt(tmpImageDirection * 100)
        udtGPSDATA.ImageDirectiondenom = 100
        udtGPSDATA.Altitudenum = CInt(udtIDOKEIDO.Altitude)
        udtGPSDATA.Altitudedenom = 1

        strExt = System.IO.Path.GetExtension(strSaveFilePath)
        strBaseName = System.IO.Path.GetFileNameWithoutExtension(strSaveFilePath)
        ParentFolderPath = cDrawPicture.GetParentFolderPath(strSaveFilePath)
        If Not ParentFolderPath.Substring(ParentFolderPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
            ParentFolderPath = ParentFolderPath & cPublicVar.m_strPathSeparatorChar
        End If
        ' Picks the first free name among "<base>のコピー<ext>", then "<base>のコピー1<ext>",
        ' "<base>のコピー2<ext>" and so on, so no existing file is overwritten.
        strCopiedFilePath = ParentFolderPath & strBaseName & "のコピー" & strExt
        i = 1
        If My.Computer.FileSystem.FileExists(strCopiedFilePath) Then
            Do
                strCopiedFilePath = ParentFolderPath & strBaseName & "のコピー" & i.ToString & strExt
                i = i + 1
            Loop While My.Computer.FileSystem.FileExists(strCopiedFilePath)
        End If

        r = cDrawPicture.AddExifGPS(strSaveFilePath, strCopiedFilePath, udtGPSDATA)
        ' A result of 1 means the copy was written. The saved file is deleted and the copy takes
        ' its name; errors in this swap are swallowed.
        If r = 1 Then
            Try
                My.Computer.FileSystem.DeleteFile(strSaveFilePath)
                strBaseName = System.IO.Path.GetFileNameWithoutExtension(strSaveFilePath)
                cDrawPicture.SafelyFileReName(strCopiedFilePath, strBaseName & strExt, True)
            Catch ex As Exception

            End Try
        Else
            Dim msg As String
            msg = "写真のExif情報の書き換えができません。写真を参照しているソフトがあれば閉じたうえで再試行して下さい。"
            Call MessageBox.Show(msg, "Mapget", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Try
                FileIO.FileSystem.DeleteFile(strCopiedFilePath, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
            Catch
            End Try
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Runs the whole save. Saving is refused while m_FlagPassWord is False. The folder name is
    ''' checked only when originals are to be moved, and VarSetting must succeed before the dialog
    ''' opens.
    ''' </summary>
    Private Sub btnSaveAs_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAs.Click
        Dim strMsg As String
        strMsg = "体験版では合成写真の保存はできません。"
        If cPublicVar.m_FlagPassWord = False Then
            Call MessageBox.Show(strMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK,
                    MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If Me.CheckCopyOrgPics.Checked = True Then
            If CheckFolderName() = False Then
                Exit Sub
            End If
        End If

        If VarSetting() = False Then
            Exit Sub
        End If

        Dim cDialog As System.Windows.Forms.SaveFileDialog
        cDialog = New System.Windows.Forms.SaveFileDialog
        Dim strFileName As String
        With cDialog
            .InitialDirectory = mFileSave.m_PanoramaSaveFolderPath
            .DefaultExt = ".jpg"
            .Filter = "JPEGファイル(*.jpg,*.jpeg)|*.jpg;*.jpeg"
            .FileName = txtFileName.Text
            .FilterIndex = 1
            .Title = "合成写真の保存"
            .OverwritePrompt = True
            .CheckPathExists = True
            .RestoreDirectory = True
            If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                cDialog.Dispose()
                Exit Sub
            End If

            Application.DoEvents()
            strFileName = .FileName
            ' Only names for which GetKAKUTYOSI returns .JPG or .JPEG are saved; any other name
            ' ends the click silently.
            If cAlbum1.GetKAKUTYOSI(strFileName) = ".JPG" Or cAlbum1.GetKAKUTYOSI(strFileName) = ".JPEG" Then
            Else
                cDialog.Dispose()
                Exit Sub
            End If

            ' Stores the chosen folder with a trailing separator, so the next dialog opens there.
            mFileSave.m_PanoramaSaveFolderPath = cDrawPicture.GetParentFolderPath(strFileName)
            If Not mFileSave.m_PanoramaSaveFolderPath.Substring(mFileSave.m_PanoramaSaveFolderPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
                mFileSave.m_PanoramaSaveFolderPath = mFileSave.m_PanoramaSaveFolderPath & cPublicVar.m_strPathSeparatorChar
            End If

            Me.Cursor = Cursors.WaitCursor
            ' On failure the cursor and the waiting panel are restored, and the completion flag
            ' stays unset.
            If Not PanoramaSave(strFileName) Then
                Me.Cursor = Cursors.Default
                Call HideWaitingMessage()
                cDialog.Dispose()
                Exit Sub
            End If
            Me.Cursor = Cursors.Default
            ' Set only after PanoramaSave has saved the file.
            frmMakePanorama.emFlagPanoramaSaveDone = True
            Call HideWaitingMessage()
            ' Opens Explorer with the saved file selected; errors are shown in a message box.
            ' Otherwise a plain confirmation is shown.
            If emFlagOpenFolderAfterSave = True Then
                Try
                    System.Diagnostics.Process.Start("EXPLORER.EXE", _
                    "/select, """ & strFileName & """")
                Catch ex As Exception
                    MessageBox.Show(ex.Message, _
                    "フリー版フォトマスターII Pro", _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Exclamation)
                End Try
            Else
                MessageBox.Show("保存しました。",
                "フリー版フォトマスターII Pro",
                MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End With
        cDialog.Dispose()


    End Sub

End Class
End Namespace

' Provides part of a thumbnail form: it builds a gray placeholder GDI bitmap with a scaled
' resource icon, fills the address combo box and the recent-album list, owner-draws the combo
' items with overflow tooltips, and removes entries from the parallel recent-path arrays. On the
' first tab the combo lists the recent folder paths; on the other tab it lists the distinct
' grandparent folders of the recent albums, and the list view shows one row per album. FlagCombo
' is raised while the combo is refilled so SelectedIndexChanged does not call AddressMove. The
' combo, the list view and the buttons all pass the chosen index on to AddressMove. The tooltip
' state flag is shared by DrawItem, DropDown, MouseMove and MouseLeave.
#Region "Imports"
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.ComponentModel    '-- BackgroundWorker
Imports System.Drawing.Imaging   '-- System.Drawing.Imaging.PixelFormat.Format32bppArgb
Imports System.Runtime.InteropServices
Imports Microsoft.WindowsAPICodePack.Shell        '-- ShellObject 
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
#End Region

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

#Region "Declare"

#Region "ダブルクリック検出用"
    Private WithEvents doubleClickTimer As System.Windows.Forms.Timer
#End Region

#End Region

#Region "#2835 TinnyPicture"
    ''' <summary>
    ''' Frees the GDI bitmap held in NoImagehBitmap and resets the handle to 0, so a second call
    ''' does nothing; MakeNoImagehBitmap calls it first so rebuilding never leaks the previous
    ''' placeholder.
    ''' </summary>
    Private Sub DeleteNoImagehBitmap()
        If NoImagehBitmap <> 0 Then
            cAPIFunctions.DeleteObject(NoImagehBitmap)
            NoImagehBitmap = 0
        End If
    End Sub

    '#2835 TinnyPicture
    'Picture用のbitmapを作成
    Private Sub MakeNoImagehBitmap()

        ' Copies the resource icon into a GDI bitmap and selects it into a memory DC. It then
        ' creates a 24-bit MyW x MyH DIB section, fills it with gray and stretches the icon into
        ' the rectangle PicRect returns. The DIB handle is stored in NoImagehBitmap. Any exception
        ' is swallowed, so a failure before the handle is stored leaves NoImagehBitmap at 0.
        Dim g As Graphics = Nothing
        Dim bmp As System.Drawing.Bitmap = Nothing

        Dim DesktophDC As Integer

        Dim bm As cPublicVar.BITMAPINFO = New cPublicVar.BITMAPINFO
        Dim newbmp As cPublicVar.BitmapEx

        Dim fhBmp As Integer
        Dim fhDC As Integer
        Dim fhBmpObjSave As Integer

        Dim tmphDC As Integer
        Dim tmphBmp As Integer
        Dim tmphBmpObjSave As Integer

        Dim tmpBrush As Integer
        Dim tmpBmpObjSlct As Integer

        Dim tmpRECT As cAPIFunctions.RECTEx

        Dim tmpWidth As Integer
        Dim tmpDestX As Integer
        Dim tmpDestY As Integer
        Dim tmpHeight As Integer

        Dim tmpSourceWidth As Integer
        Dim tmpSourceHeight As Integer

        Dim tmpResult As Integer

        Dim tmpBits As Integer

        Try

            '古いイメージを削除
            DeleteNoImagehBitmap()

            g = PicPanel.CreateGraphics

            '-- Initialize the type to all zero values
            bm.Initialize()
            ' GDI identifies the header layout by biSize, so it must equal the marshalled header
            ' size; a positive biHeight gives a bottom-up DIB.
            bm.bmiHeader.biSize = Marshal.SizeOf(bm.bmiHeader)
            bm.bmiHeader.biBitCount = 24
            bm.bmiHeader.biHeight = MyH
            bm.bmiHeader.biWidth = MyW
            bm.bmiHeader.biPlanes = 1
            bm.bmiHeader.biCompression = cAPIFunctions.BI_RGB

            bmp = My.Resources.image32x32.ToBitmap()

            ' GetHbitmap returns a separate GDI bitmap, so the managed Bitmap can be disposed at
            ' once; the GDI copy is deleted after the stretch.
            fhBmp = bmp.GetHbitmap
            bmp.Dispose()

            ' A zero handle means there is nothing to draw; only the Graphics object exists at
            ' this point, so only it needs disposing.
            If fhBmp = 0 Then
                g.Dispose()
                Return
            End If

            ' This DC belongs to PicPanel's Graphics and must be released with ReleaseHdc before
            ' the Graphics is disposed, which the tail of the method does in that order.
            DesktophDC = g.GetHdc
            fhDC = cAPIFunctions.CreateCompatibleDC(DesktophDC)
            fhBmpObjSave = cAPIFunctions.SelectObject(fhDC, fhBmp)

            ' Reads the BITMAP structure of the icon handle to obtain the source pixel width and
            ' height for the stretch.
            cAPIFunctions.GetBitmapObject(fhBmp, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), newbmp)

            tmpSourceWidth = newbmp.bmWidth
            tmpSourceHeight = newbmp.bmHeight

            ' PicRect gets the icon's source size and the target size MyH, MyW; the other four
            ' variables are then used as StretchBlt's destination arguments.
            PicRect(tmpDestY, tmpDestX, tmpWidth, tmpHeight, tmpSourceWidth, tmpSourceHeight, MyH, MyW)

            ' If the DIB section cannot be created, the drawing block is skipped and
            ' NoImagehBitmap stays 0, but the source DC and bitmap are still released.
            tmphBmp = cAPIFunctions.CreateDIBSection(DesktophDC, bm, cAPIFunctions.DIB_RGB_COLORS, tmpBits, 0, 0)

            If tmphBmp <> 0 Then
                tmphDC = cAPIFunctions.CreateCompatibleDC(DesktophDC)
                tmphBmpObjSave = cAPIFunctions.SelectObject(tmphDC, tmphBmp)

                cAPIFunctions.SetRect(tmpRECT, 0, 0, MyW, MyH)

                ' The whole MyW x MyH rectangle is painted gray 224,224,224 first, so the area
                ' around the stretched icon has a uniform background.
                tmpBrush = cAPIFunctions.CreateSolidBrush(RGB(224, 224, 224))

                tmpBmpObjSlct = cAPIFunctions.SelectObject(tmphDC, tmpBrush)
                cAPIFunctions.FillRect(tmphDC, tmpRECT, tmpBrush)
                ' The previously selected object is restored before the brush is deleted, because
                ' GDI should not delete a brush that is still selected into a DC.
                cAPIFunctions.SelectObject(tmphDC, tmpBmpObjSlct)

                cAPIFunctions.DeleteObject(tmpBrush)

                ' The Win32 rules call for SetBrushOrgEx after setting HALFTONE stretch mode; it
                ' is done here whatever PicQuality holds.
                cAPIFunctions.SetStretchBltMode(tmphDC, PicQuality)
                cAPIFunctions.SetBrushOrgEx(tmphDC, 0, 0, 0)

                tmpResult = cAPIFunctions.StretchBlt(tmphDC, tmpDestY, tmpWidth, tmpDestX, tmpHeight, fhDC, 0, 0, tmpSourceWidth, tmpSourceHeight, cAPIFunctions.SRCCOPY)

                ' The DIB is selected out before the temporary DC is deleted so the bitmap
                ' survives; from here it is owned through NoImagehBitmap and freed only by
                ' DeleteNoImagehBitmap.
                cAPIFunctions.SelectObject(tmphDC, tmphBmpObjSave)
                cAPIFunctions.DeleteDC(tmphDC)

                '"NoImage.png"のイメージを表示するbitmapを作成
                NoImagehBitmap = tmphBmp
            End If

            cAPIFunctions.SelectObject(fhDC, fhBmpObjSave)
            cAPIFunctions.DeleteDC(fhDC)
            cAPIFunctions.DeleteObject(fhBmp)

            g.ReleaseHdc(DesktophDC)
            DesktophDC = 0
            g.Dispose()

        Catch
            '何もしない
        End Try

    End Sub
#End Region

#Region "#2830 選択した直下フォルダを登録に追加します。"
    '-- 1-2フォルダ移動関数
    Private Sub LVRecentAlbumData_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVRecentAlbumData.DoubleClick
        ' Double-clicking a row goes through the open button, so it gets the same empty-selection
        ' check and button handling as a click.
        btnRecentAlbumFileOpen.PerformClick()
    End Sub

    ''' <summary>
    ''' Identical to the open button except that it passes False as AddressMove's second argument;
    ''' with no selected row it returns before touching the button.
    ''' </summary>
    Private Sub btnRecentAlbumFoderMove_Click(sender As Object, e As EventArgs) Handles btnRecentAlbumFoderMove.Click
        Dim tmpIndex As Integer

        If LVRecentAlbumData.SelectedItems IsNot Nothing Then
            If LVRecentAlbumData.SelectedItems.Count = 0 Then
                Return
            End If
        End If

        CType(sender, Button).Enabled = False

        tmpIndex = LVRecentAlbumData.SelectedItems(0).Index
        AddressMove(tmpIndex, False)

        CType(sender, Button).Enabled = True
    End Sub

    Private Sub btnRecentAlbumFileOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRecentAlbumFileOpen.Click
        Dim tmpIndex As Integer

        If LVRecentAlbumData.SelectedItems IsNot Nothing Then
            If LVRecentAlbumData.SelectedItems.Count = 0 Then
                Return
            End If
        End If

        CType(sender, Button).Enabled = False

        tmpIndex = LVRecentAlbumData.SelectedItems(0).Index
        AddressMove(tmpIndex, True)

        CType(sender, Button).Enabled = True
    End Sub

#End Region

#Region "ComboAddress アドレスコンボ関連"

    'コンボのアドレスコンボに、項目（直下フォルダリスト）を作成
    Public Sub SetComboAddress()
        ' Rebuilds ComboAddress for the active tab. On tab 0 each strRecentFolderPath slot becomes
        ' one item, and empty slots become "-----", so item index equals array index. On the other
        ' tab the combo gets deduplicated grandparent folders and LVRecentAlbumData gets one row
        ' per album slot. FlagCombo stays True during the rebuild so clearing and reselecting
        ' cannot trigger AddressMove.
        Dim tmpSetFolderName As String              '# 2591 クリックすると直下フォルダ名を取得。
        Dim tmpRecentAlbumFolderPath As String
        Dim tmp As Integer

        Dim tmpFolderPathArray() As String
        Dim tmpVirtualFolderPathArray() As String

        FlagCombo = True '-- コンボボックス選択イベント発生除外用フラグ

        If TabControl1.SelectedIndex = 0 Then
            '-- Pictureフォルダ　タブ
            With ComboAddress
                .Items.Clear()
                .BeginUpdate()

                '# 1448 1-2登録地名の不具合
                For tmp = 0 To cDrawPicture.GetUbound(cPictureShow.strRecentFolderPath, 0)

                    tmpRecentAlbumFolderPath = cPictureShow.strRecentFolderPath(tmp)
                    If tmpRecentAlbumFolderPath <> String.Empty Then
                        ' A trailing separator is stripped for display, e.g. "C:\Photos\" is shown
                        ' as "C:\Photos"; a path without one is shown unchanged.
                        If tmpRecentAlbumFolderPath.Substring(tmpRecentAlbumFolderPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
                            tmpSetFolderName = tmpRecentAlbumFolderPath.Substring(0, tmpRecentAlbumFolderPath.Length - 1)
                        Else
                            tmpSetFolderName = tmpRecentAlbumFolderPath
                        End If
                        .Items.Add(tmpSetFolderName)
                    Else
                        .Items.Add("-----")
                    End If

                    '+++ 3901 TinnyPicture
                Next
                .EndUpdate()

                '-- １番目のフォルダをテキストボックスに表示
                tmpRecentAlbumFolderPath = cPictureShow.strRecentFolderPath(0)
                If tmpRecentAlbumFolderPath <> String.Empty Then
                    If tmpRecentAlbumFolderPath.Substring(tmpRecentAlbumFolderPath.Length - 1) = cPublicVar.m_strPathSeparatorChar Then
                        tmpSetFolderName = tmpRecentAlbumFolderPath.Substring(0, tmpRecentAlbumFolderPath.Length - 1)
                    Else
                        tmpSetFolderName = tmpRecentAlbumFolderPath
                    End If
                    .Text = tmpSetFolderName
                Else
                    .Text = String.Empty
                End If

                PicPanel.Select() '-- 画像枠に移してからComboAddressListを呼ぶ。 

            End With

        Else
            '-- Album Recent タブ

            Dim endNum As Integer

            endNum = 0
            ' True asks for duplicate grandparent folders to be dropped; the results are packed at
            ' the front, so trailing empty slots show up as "-----" items.
            GetRecentAlbumParentParentFolder(tmpFolderPathArray, tmpVirtualFolderPathArray, True)

            With ComboAddress
                .Items.Clear()
                .BeginUpdate()

                For tmp = 0 To cDrawPicture.GetUbound(tmpFolderPathArray, 0)

                    tmpRecentAlbumFolderPath = tmpFolderPathArray(tmp)
                    If tmpRecentAlbumFolderPath <> String.Empty Then
                        .Items.Add(tmpRecentAlbumFolderPath)
                    Else
                        .Items.Add("-----")
                    End If

                Next
                .EndUpdate()
            End With

            With LVRecentAlbumData
                .Items.Clear()
                .BeginUpdate()

                For tmp = 0 To cDrawPicture.GetUbound(cPictureShow.strRecentAlbumFolderPath, 0)

                    ' Column 0 of each album slot holds the file path and column 1 holds the
                    ' string shown in the third list column.
                    tmpRecentAlbumFolderPath = cPictureShow.strRecentAlbumFolderPath(tmp, 0)
                    If tmpRecentAlbumFolderPath <> String.Empty Then
                        '-- 4ケタ目に名称
                        Dim FileName As String
                        Dim ParentFolder As String
                        ' The row's first column is the file name without extension, e.g.
                        ' "D:\A\B\trip.dat" shows "trip".
                        FileName = Path.GetFileNameWithoutExtension(tmpRecentAlbumFolderPath)
                        ParentFolder = cDrawPicture.GetParentFolderPath(tmpRecentAlbumFolderPath)
                        If ParentFolder <> String.Empty Then
                            ' Every branch below adds exactly one item and increments endNum, so
                            ' Items(endNum) is always the row just added and rows stay aligned
                            ' with the album array index.
                            .Items.Add(FileName)

                            '-- 5ケタ目にフォルダパス
                            .Items(endNum).SubItems.Add(ParentFolder)


                            ' When the file is missing, the stored column-1 value is replaced by a
                            ' not-found message in the third column.
                            If My.Computer.FileSystem.FileExists(tmpRecentAlbumFolderPath) Then
                                '-- 6ケタ目に更新日時
                                Dim info As FileInfo = New FileInfo(tmpRecentAlbumFolderPath)
                                .Items(endNum).SubItems.Add(cPictureShow.strRecentAlbumFolderPath(tmp, 1))
                            Else
                                .Items(endNum).SubItems.Add("   <フォルダが存在しません>")
                            End If

                            endNum = endNum + 1
                        Else
                            .Items.Add("-----")
                            endNum = endNum + 1
                        End If

                    Else
                        .Items.Add("-----")
                        endNum = endNum + 1
                    End If

                Next
                .EndUpdate()

                '-- 1番目のフォルダをテキストボックスに表示
                If .Items.Count >= 1 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                End If

            End With
            ListView1.Select() '-- 画像枠に移してからComboAddressListを呼ぶ。 
        End If

        FlagCombo = False

    End Sub

    Private Sub GetRecentAlbumParentParentFolder(ByRef tmpRecentAlbumParentParentFolderPath As String(), ByRef tmpRecentAlbumParentParentVirtualFolderPath As String(), ByVal FlagCheckDuplicate As Boolean)
        ' Both outputs are resized to the bounds of the source arrays and cleared to empty
        ' strings. Each album's non-empty grandparent folder is then packed from the front in
        ' album order. For example, grandparents P, Q, P with the duplicate check give [P, Q, ""],
        ' and the virtual path is taken from the first occurrence. The virtual source is indexed
        ' with the same counter, so it must have at least as many entries as
        ' strRecentAlbumFolderPath.
        Dim endNum As Integer
        Dim tmp As Integer

        Dim FolderPath As String

        ReDim tmpRecentAlbumParentParentFolderPath(cDrawPicture.GetUbound(cPictureShow.strRecentAlbumFolderPath, 0))
        ReDim tmpRecentAlbumParentParentVirtualFolderPath(cDrawPicture.GetUbound(cPictureShow.strRecentAlbumVirtualPath, 0))

        For tmp = 0 To cDrawPicture.GetUbound(tmpRecentAlbumParentParentFolderPath, 0)
            tmpRecentAlbumParentParentFolderPath(tmp) = String.Empty
        Next

        For tmp = 0 To cDrawPicture.GetUbound(tmpRecentAlbumParentParentVirtualFolderPath, 0)
            tmpRecentAlbumParentParentVirtualFolderPath(tmp) = String.Empty
        Next


        endNum = 0

        '-- 直下フォルダ名で見えるリストに表示するものを作る
        For tmp = 0 To cDrawPicture.GetUbound(cPictureShow.strRecentAlbumFolderPath, 0)

            FolderPath = cDrawPicture.GetParentParentFolderPath(cPictureShow.strRecentAlbumFolderPath(tmp, 0))

            If FolderPath <> String.Empty Then

                If FlagCheckDuplicate Then
                    If RecentAlbumParentParentFolderExists(FolderPath, tmpRecentAlbumParentParentFolderPath) = False Then
                        tmpRecentAlbumParentParentFolderPath(endNum) = FolderPath

                        tmpRecentAlbumParentParentVirtualFolderPath(endNum) = GetParentVirtualPath(cPictureShow.strRecentAlbumVirtualPath(tmp))


                        endNum = endNum + 1
                    End If
                Else
                    tmpRecentAlbumParentParentFolderPath(endNum) = FolderPath

                    tmpRecentAlbumParentParentVirtualFolderPath(endNum) = GetParentVirtualPath(cPictureShow.strRecentAlbumVirtualPath(tmp))

                    endNum = endNum + 1
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Linear scan over the whole output array, empty slots included; the candidate is never empty,
    ''' so unused slots cannot match.
    ''' </summary>
    Private Function RecentAlbumParentParentFolderExists(ByVal strFolderPath As String, ByVal tmpRecentAlbumParentParentFolderPath As String()) As Boolean
        Dim tmp As Integer

        For tmp = 0 To cDrawPicture.GetUbound(tmpRecentAlbumParentParentFolderPath, 0)

            If strFolderPath = tmpRecentAlbumParentParentFolderPath(tmp) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Owner-draws one combo item. Text that fits is drawn from the left edge. Longer text is
    ''' shifted left so its end meets the right edge. For example, with bounds X 0, width 200 and
    ''' text width 300, drawing starts at -100 and the last 200 pixels stay visible.
    ''' </summary>
    Private Sub ComboAddress_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboAddress.DrawItem
        Dim mycombo As ComboBox = CType(sender, ComboBox)
        e.DrawBackground()

        Dim addPosX As Single
        Dim addPosY As Single

        Dim newWidth As Single
        Dim newHeight As Single

        Dim SizeF As SizeF

        Dim text As String = DirectCast(sender, ComboBox).Items(e.Index).ToString()
        SizeF = e.Graphics.MeasureString(text, e.Font)

        If SizeF.Width < e.Bounds.Width Then
            addPosX = e.Bounds.X
            newWidth = e.Bounds.Width
        Else
            addPosX = e.Bounds.X + e.Bounds.Width - SizeF.Width
            newWidth = e.Bounds.Width + SizeF.Width
        End If

        addPosY = e.Bounds.Y
        newHeight = e.Bounds.Height

        '+++ 3901 TinnyPicture--------------
        e.Graphics.DrawString( _
            text, _
            e.Font, _
            System.Drawing.Brushes.Black, _
            New RectangleF(addPosX, addPosY, newWidth, newHeight))
        '+++ ------------------------------

        Dim cusorPosX As Single
        Dim cusorPosY As Single

        cusorPosX = mycombo.PointToClient(Cursor.Position).X
        cusorPosY = mycombo.PointToClient(Cursor.Position).Y

        ' Tooltip handling applies only to the highlighted item, detected by comparing its back
        ' colour with the system Highlight colour.
        If e.BackColor.ToString <> System.Drawing.Color.FromKnownColor(KnownColor.Highlight).ToString Then
            '何もしない
        Else

            If mycombo.DroppedDown = True Then
                If SizeF.Width > e.Bounds.Width Then
                    If mycombo.SelectedIndex = 0 Then
                        ToolTipComboAddress.Show(text, mycombo, cusorPosX + 20, cusorPosY)
                    ElseIf e.Bounds.Contains(cusorPosX, cusorPosY - mycombo.ClientRectangle.Height - 1) Then
                        ToolTipComboAddress.Show(text, mycombo, cusorPosX + 20, cusorPosY)
                    Else
                        '何もしない
                    End If
                End If
            Else
                ' When the list is closed the highlighted item is the edit portion, so any tooltip
                ' is hidden.
                ToolTipComboAddress.Hide(mycombo)
            End If

        End If

        e.DrawFocusRectangle()

    End Sub

    Private Sub ComboAddress_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboAddress.DropDown
        ' Clearing the flag lets MouseMove show the tooltip again after the list closes.
        emFlagComboAddressToolTipShow = False

        ToolTipComboAddress.Hide(CType(sender, ComboBox))
    End Sub

    Private Sub ComboAddress_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboAddress.DropDownClosed
        ToolTipComboAddress.Hide(ComboAddress)
        PicPanel.Select()
    End Sub

    Private Sub ComboAddress_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboAddress.KeyPress
        Select Case e.KeyChar
            ' Enter with non-empty text is marked handled, which suppresses default key
            ' processing, and acts like btnAddressMove; with empty text the key passes through
            ' untouched.
            Case ChrW(Keys.Return)   'Enterキーが押されたとき
                If CType(sender, ComboBox).Text = String.Empty Then
                    '-- なんもしない
                Else
                    e.Handled = True
                    btnAddressMove.PerformClick()
                End If
        End Select

    End Sub

    Private Sub ComboAddress_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboAddress.MouseLeave
        Dim mycombo As ComboBox = CType(sender, ComboBox)

        ' While the list is dropped, DrawItem controls the tooltip, so leaving the control does
        ' not hide it.
        If mycombo.DroppedDown = True Then
            '何もしない
        Else
            emFlagComboAddressToolTipShow = False
            ToolTipComboAddress.Hide(CType(sender, ComboBox))
        End If
    End Sub

    Private Sub ComboAddress_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboAddress.MouseMove
        Dim mycombo As ComboBox = CType(sender, ComboBox)
        Dim text As String
        Dim g As Graphics
        Dim SizeF As SizeF

        text = mycombo.Text
        Dim btnWidth As Integer = 15


        '# 2920
        If mycombo.DroppedDown = True Then
            Exit Sub
        End If
        ' A btnWidth-square area at the top right covers the drop arrow; for a 150-pixel combo it
        ' spans X 135 to 150 and Y 0 to 15, and the tooltip is hidden there.
        Dim rc As New Rectangle(CType(sender, ComboBox).Width - btnWidth, 0, btnWidth, btnWidth)

        If rc.Contains(e.X, e.Y) Then
            emFlagComboAddressToolTipShow = False
            ToolTipComboAddress.Hide(CType(sender, ComboBox))
        Else
            g = mycombo.CreateGraphics
            SizeF = g.MeasureString(text, mycombo.Font)
            g.Dispose()

            If SizeF.Width > mycombo.ClientRectangle.Width Then
                ' The flag makes the tooltip appear once per overflow hover instead of being
                ' re-shown and repositioned on every mouse move.
                If emFlagComboAddressToolTipShow = False Then
                    Dim cusorPosX As Single
                    Dim cusorPosY As Single

                    cusorPosX = mycombo.PointToClient(Cursor.Position).X
                    cusorPosY = mycombo.PointToClient(Cursor.Position).Y

                    ToolTipComboAddress.Show(text, mycombo, cusorPosX + 10, cusorPosY)
                    emFlagComboAddressToolTipShow = True
                End If
            Else
                ToolTipComboAddress.Hide(mycombo)
                emFlagComboAddressToolTipShow = False
            End If
        End If
    End Sub

    Private Sub ComboAddress_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboAddress.SelectedIndexChanged

        ' Selection changes before the form is shown, or during a rebuild by SetComboAddress, are
        ' ignored.
        If FlagFormShown = False Then
            Exit Sub
        End If

        If FlagCombo = True Then Exit Sub

        PicPanel.Select()

        ' Passing SelectedIndex works because SetComboAddress keeps one item per array slot,
        ' placeholders included.
        AddressMove(CType(sender, ComboBox).SelectedIndex, False)

    End Sub

    ''' <summary>
    ''' Removes row Index from a two-column path array and the matching virtual-path entry. Later
    ''' rows shift up and the last row becomes empty, so the array size never changes. For example,
    ''' rows a, b, c with Index 1 give a, c, "". An out-of-range Index leaves both arrays unchanged.
    ''' </summary>
    Private Sub RemoveOneMemberFromTwoDimensionArray(ByVal Index As Integer, ByRef tmpRecentFolderPathArray(,) As String, ByRef tmpRecentVirtualArray() As String)
        Dim a As Integer
        Dim tmpRecentFolderPathArray2(,) As String
        Dim tmpRecentVirtualArray2() As String

        If Index < 0 Or Index > cDrawPicture.GetUbound(tmpRecentFolderPathArray, 0) Then Exit Sub

        ' The copy always has two columns, so only columns 0 and 1 of the input are carried over.
        ReDim tmpRecentFolderPathArray2(cDrawPicture.GetUbound(tmpRecentFolderPathArray, 0), 1)
        ReDim tmpRecentVirtualArray2(cDrawPicture.GetUbound(tmpRecentVirtualArray, 0))

        a = 0
        For tmp1 As Integer = 0 To cDrawPicture.GetUbound(tmpRecentFolderPathArray2, 1)
            For tmp2 As Integer = 0 To cDrawPicture.GetUbound(tmpRecentFolderPathArray2, 0)
                tmpRecentFolderPathArray2(tmp2, tmp1) = String.Empty
            Next
        Next
        For tmp As Integer = 0 To cDrawPicture.GetUbound(tmpRecentVirtualArray2, 0)
            tmpRecentVirtualArray2(tmp) = String.Empty
        Next

        For tmp As Integer = 0 To cDrawPicture.GetUbound(tmpRecentFolderPathArray, 0)
            If tmp <> Index Then
                tmpRecentFolderPathArray2(a, 0) = tmpRecentFolderPathArray(tmp, 0)
                tmpRecentFolderPathArray2(a, 1) = tmpRecentFolderPathArray(tmp, 1)

                tmpRecentVirtualArray2(a) = tmpRecentVirtualArray(tmp)
                a = a + 1
            End If
        Next

        '-- multi dimentional array copy
        For tmp1 As Integer = 0 To cDrawPicture.GetUbound(tmpRecentFolderPathArray2, 1)
            For tmp2 As Integer = 0 To cDrawPicture.GetUbound(tmpRecentFolderPathArray2, 0)
                ' Results are written back into the caller's existing arrays element by element,
                ' so the arrays are overwritten in place and not replaced.
                tmpRecentFolderPathArray(tmp2, tmp1) = tmpRecentFolderPathArray2(tmp2, tmp1)
            Next
        Next

        Array.Copy(tmpRecentVirtualArray2, tmpRecentVirtualArray, cDrawPicture.GetUbound(tmpRecentVirtualArray2, 0) + 1)

    End Sub

    Private Sub RemoveOneMemberFromArray(ByVal Index As Integer, ByRef tmpRecentFolderPathArray() As String, ByRef tmpRecentVirtualArray() As String)
        Dim a As Integer
        Dim tmpRecentFolderPathArray2() As String
        Dim tmpRecentVirtualArray2() As String

        ' Works like the two-dimensional version for one-dimensional arrays. For example, [a, b,
        ' c] with Index 0 becomes [b, c, ""], and an Index outside the bounds does nothing.
        If Index < 0 Or Index > cDrawPicture.GetUbound(tmpRecentFolderPathArray, 0) Then Exit Sub

        ReDim tmpRecentFolderPathArray2(cDrawPicture.GetUbound(tmpRecentFolderPathArray, 0))
        ReDim tmpRecentVirtualArray2(cDrawPicture.GetUbound(tmpRecentVirtualArray, 0))

        a = 0

        ' Both copies are cleared with the folder array's bound, so the virtual array needs at
        ' least as many elements as the folder array.
        For tmp As Integer = 0 To cDrawPicture.GetUbound(tmpRecentFolderPathArray2, 0)
            tmpRecentFolderPathArray2(tmp) = String.Empty
            tmpRecentVirtualArray2(tmp) = String.Empty
        Next

        For tmp As Integer = 0 To cDrawPicture.GetUbound(tmpRecentFolderPathArray, 0)
            If tmp <> Index Then
                tmpRecentFolderPathArray2(a) = tmpRecentFolderPathArray(tmp)
                tmpRecentVirtualArray2(a) = tmpRecentVirtualArray(tmp)
                a = a + 1
            End If
        Next

        Array.Copy(tmpRecentFolderPathArray2, tmpRecentFolderPathArray, cDrawPicture.GetUbound(tmpRecentFolderPathArray2, 0) + 1)
        Array.Copy(tmpRecentVirtualArray2, tmpRecentVirtualArray, cDrawPicture.GetUbound(tmpRecentVirtualArray2, 0) + 1)

    End Sub
#End Region

End Class
End Namespace

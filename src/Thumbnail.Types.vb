' Declares the enums, structures and column comparer used across the Thumbnail class's partial
' files, along with the form-level fields those files share. The fields hold unit conversion
' factors, control positions recorded before a scroll, and print, sort and album-mode state that
' other partial files read and write. Read-only properties expose the cell size and the
' display-order arrays Q and L without copying them. The comparer sorts list-view rows by one
' column's text.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail

#Region "型"
    ''' <summary>フォルダ編集メニューを開いた場所（Thumbnail.FolderEditFrom として参照される）。</summary>
    Public Enum FolderEditFrom
        FromTreeView1 = 0
        FromTreeView2 = 1
        FromThumbNail = 2
        FromListThumbNail = 3
    End Enum

    ''' <summary>サムネイル右クリックメニューを開いた場所。</summary>
    Public Enum ThumbNailEditFrom
        FromThumbNail = 0
        FromListThumbNail = 1
    End Enum

    ''' <summary>The slot of cAlbumLayout.m_AlbumAngleInfo for a page: the left page of a spread, the right one, or a single page (which uses the left slot, as frmAlbum and Thumbnail.OuterLine.vb do).</summary>
    Public Enum EnumAngle
        mm_Left = 0
        mm_Right = 1
        ''' <summary>
        ''' mm_Single has the same value as mm_Left, so a single page and a left page address the
        ''' same slot, and comparing an EnumAngle value cannot tell the two apart.
        ''' </summary>
        mm_Single = 0
    End Enum

    ''' <summary>アルバム欄の保存ボタンの種類（0:新規保存 1:上書き保存）。</summary>
    Public Enum FlagSaveType
        mm_NewSave = 0
        mm_OverWrite = 1
    End Enum

    ''' <summary>ドロップ先に同名のものがあったときの種類。</summary>
    Public Enum EnumFileFolderOverWrite
        MM_File = 0
        MM_Folder = 1
    End Enum

    ''' <summary>FilehBitmap の添字（ファイル種類ごとのアイコン）。</summary>
    Public Enum EnumIconIndex
        mm_JPEG = 0
        mm_BMP = 1
        mm_TIF = 2
        mm_GIF = 3
        mm_PNG = 4
        mm_HEIC = 5
    End Enum

    ''' <summary>サムネイル印刷の方法。</summary>
    Public Enum ThumbNailPrintPiecies
        ThumbNailPiecies = 0
        ThumbNailOnlyOnePiecies = 1
    End Enum

    ''' <summary>処理されなかった例外の情報（frmExceptionDialog が表示する）。</summary>
    Public Structure ExeptionMessage
        Public Message As String
        Public Source As String
        Public StackTrace As String
    End Structure

    ''' <summary>ページスライドビューに描いたページとその描画が終わったかどうか。</summary>
    Public Structure PicSlideViewInfo
        Public emPageNum As Integer
        Public ReDrawCompleted As Boolean
    End Structure

    ''' <summary>リスト表示(ListView2)の列で並べ替える。</summary>
    Public Class ListThumbNailItemComparer
        Implements IComparer
        ''' <summary>
        ''' Column is a zero-based index into SubItems, where index 0 is the item's own text.
        ''' </summary>
        Public Column As Integer
        Public Order As SortOrder = SortOrder.Ascending
        ''' <summary>
        ''' Compares two rows by the text of the subitem at Column, ignoring case under the current
        ''' culture. The comparison is textual, so "10" sorts before "9".
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            ' An argument that is not a ListViewItem makes CType throw InvalidCastException
            ' instead of returning a result.
            Dim ix As ListViewItem = CType(x, ListViewItem)
            Dim iy As ListViewItem = CType(y, ListViewItem)
            ' A row with too few subitems compares as an empty string, which sorts before any row
            ' with text. For example, Column = 3 on a row with only 3 subitems gives "".
            Dim sx As String = If(Column < ix.SubItems.Count, ix.SubItems(Column).Text, String.Empty)
            Dim sy As String = If(Column < iy.SubItems.Count, iy.SubItems(Column).Text, String.Empty)
            Dim r As Integer = String.Compare(sx, sy, StringComparison.CurrentCultureIgnoreCase)
            ' Negating the result reverses the order. Any Order other than Descending, including
            ' None, sorts ascending.
            If Order = SortOrder.Descending Then r = -r
            Return r
        End Function
    End Class
#End Region

#Region "フィールド"
    ' 画面構成比（お気に入り欄の高さ率。0:左右表示、1:上下表示）
    Dim psFavorite(1) As Single
    Dim psAlbumFavorite As Single

    ' 単位変換係数（MetricSetting で設定）
    Dim CMillToPointX As Single
    Dim CMillToTwipX As Single
    Dim CMillToTwipY As Single
    Dim CPixelToPointX As Single
    Dim CPixelToPointY As Single
    Dim CPixelToTwipX As Single
    Dim CPointToMillX As Single
    Dim CPointToMillY As Single
    Public m_ExcelLineHeightCorrectRatio As Single
    Public m_ExcelWidthCorrectRatioX As Single
    Public m_ExcelWidthCorrectRatioY As Single
    Public m_FlagPERPROCESSSYSTEMDPIFORCEOFF_HIGHDPIAWARE As Boolean
    Public m_FlagWow64bit As Boolean

    ' スクロール前の位置（Thumbnail.FavoritePane.vb のスクロール処理が使う）
    Dim currLabelAlbumDataLeft As Integer
    Dim currLabelAlbumDataTop As Integer
    Dim currLabelGroupNameLeft As Integer
    Dim currLabelGroupNameTop As Integer
    Dim currLabelPageNumLeft1 As Integer
    Dim currLabelPageNumLeft2 As Integer
    Dim currLabelPageNumTop1 As Integer
    Dim currLabelPageNumTop2 As Integer
    Dim currPagePanelLeft1 As Integer
    Dim currPagePanelLeft2 As Integer
    Dim currPagePanelTop1 As Integer
    Dim currPagePanelTop2 As Integer
    Dim currPageStripeLeft1 As Integer
    Dim currPageStripeLeft2 As Integer
    Dim currPageStripeTop1 As Integer
    Dim currPageStripeTop2 As Integer
    Dim currtxtLeftPageNumLeft1 As Integer
    Dim currtxtLeftPageNumTop1 As Integer
    Dim currtxtRightPageNumLeft1 As Integer
    Dim currtxtRightPageNumTop1 As Integer

    ''' <summary>
    ''' This is a structure field, so setting a member directly on the field, as in
    ''' m_emPicSlideViewInfo.ReDrawCompleted = True, changes it. Setting the member on a copied
    ''' local does not.
    ''' </summary>
    Public m_emPicSlideViewInfo As PicSlideViewInfo
    Public m_PageSlideViewPageNumL As Integer
    Public m_FlagHatchBrush As Boolean
    Public m_FlagErrorRaised As Boolean
    Public m_FlagThumbNailFormActivate As Boolean
    Public m_FlagThumbNailPrintYOHAKU As cPublicVar.EnumThumbNailPrintYOHAKU
    Public m_HowToThumbNailPrint As ThumbNailPrintPiecies
    Public m_ThumbNailPrintBusy As Boolean
    ''' <summary>
    ''' Starts as True, while the other Boolean flags here start as False.
    ''' </summary>
    Public m_FlagWriteOptionFile As Boolean = True
    Public m_SortString As cPublicVar.EnumSortString
    Public m_FormerFlagMode As cPublicVar.AlbumModeSelection
    Public m_MainFormShow As Boolean
    Friend m_OldPHFTCSelect As cPublicVar.EnumPHFTC
    Friend m_OldFlagHeaderSelectedIndex As Integer
    Friend m_OldFlagFooterSelectedIndex As Integer
    Dim SplitAlbumFolderAndMain As Boolean

    ''' <summary>The width of a thumbnail cell in pixels (MyW), for the album catalog (cAlbum1.ThumbBitmap.vb).</summary>
    Public ReadOnly Property GetMyW() As Integer
        Get
            Return MyW
        End Get
    End Property

    ''' <summary>The height of a thumbnail cell in pixels (MyH).</summary>
    Public ReadOnly Property GetMyH() As Integer
        Get
            Return MyH
        End Get
    End Property

    ''' <summary>表示位置から写真の添字への並び（サムネイル/カタログ表示は Q、リスト表示は L）。</summary>
    Private ReadOnly Property m_ShAA1TakenByFolders() As Integer()
        Get
            ' Returns the array reference itself, so a caller that writes elements changes Q for
            ' every other user.
            Return Q
        End Get
    End Property
    Private ReadOnly Property m_ShAA1TakenByList() As Integer()
        Get
            ' Returns L's reference in the same way, so writes through it change the list-view
            ' order.
            Return L
        End Get
    End Property
#End Region

End Class
End Namespace

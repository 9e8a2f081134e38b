' Chooses the image to adjust from the owner's runtime type name and then routes each step to the
' owner through late-bound calls. A dialog copies the source with MakeWork, shows adjusted copies
' with Preview, and ends with Commit or Cancel; GetSize and GetArea tell it the image size and the
' part to adjust. This class deletes only preview bitmaps, and only when the target is not a
' panorama. The source handle is never deleted here; Commit replaces it with the committed bitmap,
' so later MakeWork calls copy the committed image.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
''' <summary>
''' 画質調整ダイアログ（frmArrange, frmHLSSetting, frmColorBalanceSetting, frmHist,
''' frmUnSharpMaskSetting, frmBlur, frmMozaic）が調整する画像と、その画面への出し方。
''' 呼び出し元（Owner）は写真の編集画面（CommentInfo, frmThumbNailPicEdit）か、パノラマ作成画面
''' （frmMakePanorama: GethBitmap/AdapthBitmap/CancelhBitmap）。編集画面で画像部品が一つ
''' 選ばれているときはその部品（DrawGasituClipPic/DrawGasituChangedClipPic）を調整する。
''' 調整はいつも元画像の複製（MakeWork）に対して行い、元画像は確定（Commit）まで変えない。
''' </summary>
Friend Class cPicCorrectTarget

    ''' <summary>
    ''' MM_Picture is the first member, so it is m_Target's value whenever the constructor sets
    ''' none.
    ''' </summary>
    Private Enum EnumTarget
        MM_Picture      '編集画面の写真
        MM_ClipPic      '編集画面で選ばれた画像部品
        MM_Panorama     'パノラマ作成画面・合成写真保存画面
        MM_ViewOnly     '画像を渡すだけの画面（frmManualOverExposure）
    End Enum

    ''' <summary>
    ''' Every call through m_Owner is late-bound under Option Strict Off, so a member the owner
    ''' lacks fails at run time, not at compile time.
    ''' </summary>
    Private m_Owner As Object
    Private m_Target As EnumTarget
    Private m_SrcBitmap As Integer
    Private m_PreviewBitmap As Integer

    Public Sub New(ByVal Owner As Object)
        m_Owner = Owner
        ' A Nothing owner gives an empty name that matches no branch. The target then stays
        ' MM_Picture and the source stays 0.
        Dim ownerName As String = If(Owner Is Nothing, String.Empty, Owner.GetType().Name)
        If ownerName = "frmMakePanorama" Or ownerName = "frmPanoramaSave" Then
            m_Target = EnumTarget.MM_Panorama
            m_SrcBitmap = Owner.GethBitmap()
        ElseIf ownerName = "CommentInfo" Or ownerName = "frmThumbNailPicEdit" Then
            Dim h As Integer
            Dim objNum As Integer
            ' The selected clip picture is used only when it is a bitmap with a non-zero handle;
            ' otherwise the whole picture is adjusted.
            If mCommentInfo.GetSelectedAlbumOneClipPicType(h, objNum) = mCommentInfo.EnumSelectedClipPicType.MM_Bitmap AndAlso h <> 0 Then
                m_Target = EnumTarget.MM_ClipPic
                m_SrcBitmap = h
            Else
                m_Target = EnumTarget.MM_Picture
                m_SrcBitmap = Owner.GethBitmap()
            End If
        ElseIf Owner IsNot Nothing Then
            ' Preview and Cancel have no case for MM_ViewOnly, so for these owners nothing is
            ' redrawn until Commit.
            m_Target = EnumTarget.MM_ViewOnly
            m_SrcBitmap = Owner.GethBitmap()
        End If
    End Sub

    ''' <summary>
    ''' 調整する画像（元画像。0 は画像なし）。
    ''' </summary>
    Public ReadOnly Property SourceBitmap() As Integer
        Get
            Return m_SrcBitmap
        End Get
    End Property

    ''' <summary>
    ''' 元画像の大きさ。
    ''' </summary>
    Public Sub GetSize(ByRef Width As Integer, ByRef Height As Integer)
        Width = 0
        Height = 0
        If m_SrcBitmap = 0 Then Exit Sub
        Dim b As cPublicVar.BitmapEx
        cAPIFunctions.GetBitmapObject(m_SrcBitmap, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), b)
        Width = b.bmWidth
        Height = b.bmHeight
    End Sub

    ''' <summary>
    ''' 元画像の複製（調整はこれに対して行う。0 は作れなかった）。
    ''' </summary>
    Public Function MakeWork() As Integer
        If m_SrcBitmap = 0 Then Return 0
        Return cDrawPicture.CopyDIBSection(m_SrcBitmap)
    End Function

    ''' <summary>
    ''' 調整する範囲: 編集画面の写真に切り抜き枠が出ていればその枠（四角形は rect、多角形・投げ縄は
    ''' 頂点 lppt と数 PtCount）、なければ空の rect（画像全体）。
    ''' </summary>
    Public Function GetArea(ByRef PtCount As Integer, ByRef lppt() As Point) As cAPIFunctions.RECTEx
        Dim rect As cAPIFunctions.RECTEx
        PtCount = 0
        ' lppt always holds at least one element, so a caller can read index 0 even when PtCount
        ' is 0.
        ReDim lppt(0)
        If m_Target = EnumTarget.MM_Picture Then
            If m_Owner.FlagTrimShown Or m_Owner.FlagTrimPolygonShown Or m_Owner.FlagTrimLassoShown Then
                Return cAlbum1.GetDrawFormTrimArea(PtCount, lppt, m_SrcBitmap, m_Owner, False)
            End If
        End If
        ' The empty rect is how callers learn that the whole image is the area.
        cAPIFunctions.SetRectEmpty(rect)
        Return rect
    End Function

    ''' <summary>
    ''' 調整した画像 hWork を画面に出す（元画像は変えない）。前のプレビュー画像は捨てる。
    ''' </summary>
    Public Sub Preview(ByVal hWork As Integer)
        If hWork = 0 Then Exit Sub
        Dim w, h As Integer
        Select Case m_Target
            Case EnumTarget.MM_Picture
                GetSize(w, h)
                m_Owner.PicturePaint(hWork, w, h)
            Case EnumTarget.MM_ClipPic
                m_Owner.DrawGasituClipPic(hWork)
            Case EnumTarget.MM_Panorama
                m_Owner.AdapthBitmap(hWork, False, String.Empty)
        End Select
        ' The old preview is freed only after the new one is drawn. hWork then becomes the
        ' preview, freed by the next Preview, Commit or Cancel.
        DeletePreview()
        m_PreviewBitmap = hWork
    End Sub

    ''' <summary>
    ''' 調整した画像 hWork を確定する（アンドゥの一段になる）。hWork は呼び出し元が持つ。
    ''' </summary>
    Public Sub Commit(ByVal hWork As Integer, ByVal strCommandName As String)
        If hWork = 0 Then Exit Sub
        ' Clearing this first stops DeletePreview from freeing the very bitmap being committed.
        If m_PreviewBitmap = hWork Then m_PreviewBitmap = 0
        DeletePreview()
        Dim w, h As Integer
        Select Case m_Target
            Case EnumTarget.MM_Picture
                cPublicVar.m_FlagGasituChange = True
                ' The old and new bitmaps reach the owner before the swap, so the undo step has
                ' both.
                m_Owner.SetPrePoshBitmap(m_SrcBitmap, hWork, strCommandName)
                m_Owner.SethBitmap(hWork)
                ' The size is read from hWork because GetSize would still measure the old source;
                ' m_SrcBitmap changes only at the end.
                GetBitmapSize(hWork, w, h)
                m_Owner.PicturePaint(hWork, w, h)
            Case EnumTarget.MM_ClipPic
                m_Owner.DrawGasituClipPic(m_SrcBitmap, False)
                m_Owner.DrawGasituChangedClipPic(hWork)
            Case EnumTarget.MM_Panorama
                m_Owner.AdapthBitmap(hWork, True, strCommandName)
            Case EnumTarget.MM_ViewOnly
                m_Owner.SethBitmap(hWork)
        End Select
        ' The previous source handle is dropped here without being deleted.
        m_SrcBitmap = hWork
    End Sub

    ''' <summary>
    ''' 調整をやめて元画像を出し直す。
    ''' </summary>
    Public Sub Cancel()
        DeletePreview()
        Dim w, h As Integer
        Select Case m_Target
            Case EnumTarget.MM_Picture
                If m_SrcBitmap <> 0 Then
                    GetSize(w, h)
                    m_Owner.PicturePaint(m_SrcBitmap, w, h)
                End If
            Case EnumTarget.MM_ClipPic
                m_Owner.DrawGasituClipPic(m_SrcBitmap)
            Case EnumTarget.MM_Panorama
                m_Owner.CancelhBitmap(True)
        End Select
    End Sub

    Private Sub DeletePreview()
        ' パノラマ画面はプレビュー画像を自分で持つ
        If m_PreviewBitmap <> 0 AndAlso m_Target <> EnumTarget.MM_Panorama Then
            cAPIFunctions.DeleteObject(m_PreviewBitmap)
        End If
        ' The handle is reset even on the panorama path, so a preview is never remembered past
        ' this call.
        m_PreviewBitmap = 0
    End Sub

    Private Shared Sub GetBitmapSize(ByVal hBmp As Integer, ByRef Width As Integer, ByRef Height As Integer)
        Dim b As cPublicVar.BitmapEx
        cAPIFunctions.GetBitmapObject(hBmp, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), b)
        Width = b.bmWidth
        Height = b.bmHeight
    End Sub

End Class
End Namespace

Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' 写真の移動・追加・削除に合わせて、写真（0）と豆図（1）の両方の図形を動かす。
    ''' 文字（RTF）の配列は cPageAttribute の Pseud*RTFArrayByPic が同じように動かす。
    ''' </summary>
    Module cAlbumObject

        ''' <summary>
        ''' 写真 NStart の後ろに NKosu 個の空の写真欄を入れる（図形の配列を NKosu 個のばす）。
        ''' </summary>
        Public Sub PseudAddAlbumObjectByPic(ByVal NStart As Integer, ByVal NKosu As Integer)
            If NKosu <= 0 Then Exit Sub
            cAlbumObjectArray.ExtendArray(NKosu)
            cAlbumObjectArray.SubPseudAddAlbumObjectByPic(0, NStart, NKosu)
            cAlbumObjectArray.SubPseudAddAlbumObjectByPic(1, NStart, NKosu)
        End Sub

        ''' <summary>
        ''' 写真 NStart から NKosu 個の図形を消し、NEnd までの後ろの写真の図形を前に詰める。
        ''' </summary>
        Public Sub PseudDeleteAlbumObjectByPic(ByVal NStart As Integer, ByVal NKosu As Integer, ByVal NEnd As Integer)
            cAlbumObjectArray.SubPseudDeleteAlbumObjectByPic(0, NStart, NKosu, NEnd)
            cAlbumObjectArray.SubPseudDeleteAlbumObjectByPic(1, NStart, NKosu, NEnd)
        End Sub

        ''' <summary>
        ''' 写真 NDest と NSrc の図形を入れ替える。
        ''' </summary>
        Public Sub PseudSwapAlbumObjectByPic(ByVal NDest As Integer, ByVal NSrc As Integer)
            cAlbumObjectArray.SubPseudSwapAlbumObjectByPic(0, NDest, NSrc)
            cAlbumObjectArray.SubPseudSwapAlbumObjectByPic(1, NDest, NSrc)
        End Sub

        ''' <summary>
        ''' 写真 NSrc の図形を写真 NDest に移す。
        ''' </summary>
        Public Sub PseudMoveAlbumObjectByPic(ByVal NDest As Integer, ByVal NSrc As Integer)
            cAlbumObjectArray.SubPseudMoveAlbumObjectByPic(0, NDest, NSrc)
            cAlbumObjectArray.SubPseudMoveAlbumObjectByPic(1, NDest, NSrc)
        End Sub

        ''' <summary>
        ''' 写真 NStart の後ろに NKosu 個の空きを作り、NEnd までの写真の図形を後ろへずらす
        ''' （配列の大きさは変えない）。
        ''' </summary>
        Public Sub PseudAddMoveAlbumObjectByPic(ByVal NStart As Integer, ByVal NEnd As Integer, ByVal NKosu As Integer)
            cAlbumObjectArray.SubPseudAddMoveAlbumObjectByPic(0, NStart, NEnd, NKosu)
            cAlbumObjectArray.SubPseudAddMoveAlbumObjectByPic(1, NStart, NEnd, NKosu)
        End Sub

    End Module
End Namespace

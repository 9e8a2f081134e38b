' My.Resources: the items of My Project/Resources.resx (embedded as FreePhotomasterPro.NET.Resources),
' one typed property each, as the resource designer writes them.
Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("FreePhotomasterPro.NET.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property A_1() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_1", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property A_2() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_2", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property A_3() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_3", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BMP1() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("BMP1", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property B_1() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("B_1", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property B_2() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("B_2", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property B_3() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("B_3", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property C_1() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_1", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property C_2() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_2", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property C_3() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_3", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cancel() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Cancel", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property D_1() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("D_1", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property D_2() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("D_2", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property D_3() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("D_3", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DefaultA4Rayout() As String
            Get
                Return ResourceManager.GetString("DefaultA4Rayout", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Filter() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Filter", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property GIF1() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("GIF1", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property JPG1() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("JPG1", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Layout1() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Layout1", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Layout2() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Layout2", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Layout3() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Layout3", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Layout4() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Layout4", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OK() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OK", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OpenLayers電子地図() As String
            Get
                Return ResourceManager.GetString("OpenLayers電子地図", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PNG1() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("PNG1", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property RayoutSettings() As String
            Get
                Return ResourceManager.GetString("RayoutSettings", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Shortcut() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Shortcut", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property SizeGrip() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("SizeGrip", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property String1() As String
            Get
                Return ResourceManager.GetString("String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TIF1() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("TIF1", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property _1つ上の階層へ3() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1つ上の階層へ3", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1つ上の階層へ3_非アクティブ_() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1つ上の階層へ3_非アクティブ_", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property check5() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("check5", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property color2() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("color2", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cross32() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("cross32", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property disabled写真追加() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("disabled写真追加", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property gps() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("gps", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property image32x32() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("image32x32", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property mousemove写真追加() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mousemove写真追加", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property standard写真追加() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("standard写真追加", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoomin() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zoomin", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoomout() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zoomout", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property お気に入り() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("お気に入り", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property アプリケーション用アイコン大() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("アプリケーション用アイコン大", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property アプリケーション用アイコン小() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("アプリケーション用アイコン小", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property アルバムフォルダアイコン16() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("アルバムフォルダアイコン16", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ウインドウの最小化2() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ウインドウの最小化2", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ウインドウを元のサイズに戻す2() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ウインドウを元のサイズに戻す2", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property カレントページ() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("カレントページ", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property グループ移動() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("グループ移動", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property スライドショー_停止_1() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("スライドショー_停止_1", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property スライドショー_停止_2() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("スライドショー_停止_2", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property スライドショー_前方_1() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("スライドショー_前方_1", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property スライドショー_前方_2() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("スライドショー_前方_2", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property スライドショー_後方_1() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("スライドショー_後方_1", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property スライドショー_後方_2() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("スライドショー_後方_2", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property スライドバー4() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("スライドバー4", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property トリミングD() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("トリミングD", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property トリミングL() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("トリミングL", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property トリミングR() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("トリミングR", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property トリミングU() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("トリミングU", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property バックアップ() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("バックアップ", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ビュー() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ビュー", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property 上下() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("上下", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 上矢印2() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("上矢印2", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property 下矢印() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("下矢印", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property 全解除1() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("全解除1", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property 全選択() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("全選択", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property 実行() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("実行", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property 左右() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("左右", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 戻る3() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("戻る3", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 戻る3_非アクティブ_() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("戻る3_非アクティブ_", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 表示() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("表示", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property 解説ムービーボタン11() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("解説ムービーボタン11", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 解説ムービーボタン22() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("解説ムービーボタン22", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 透明用背景() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("透明用背景", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 連番対象マーク1() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("連番対象マーク1", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property 進む3() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("進む3", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 進む3_非アクティブ_() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("進む3_非アクティブ_", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 非表示() As Global.System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("非表示", resourceCulture)
                Return CType(obj, Global.System.Drawing.Icon)
            End Get
        End Property

    End Module

End Namespace

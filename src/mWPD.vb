Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' Windows Portable Devices（カメラ・携帯電話）の検出。デバイスの一覧は Interop.PortableDeviceApiLib の
    ''' デバイスマネージャから得る（この環境の代替実装では接続されたデバイスはない）。
    ''' HEIC の変換と初期ファイルの確認（GetConvertedHEICToJPEGFile、GetHEICPicSize、ShowHEICMessage、
    ''' PhotomasterInitialFileExists）は同じモジュールの別の Partial にある。
    ''' </summary>
    Partial Public Module mWPD

        ''' <summary>最後に数えたポータブルデバイスの数（Thumbnail.WndProc が WM_DEVICECHANGE で比べる）。</summary>
        Public m_WPDNum As Integer

        ''' <summary>接続されているポータブルデバイスの数を数え直して返す。</summary>
        Public Function RefreshWPDNum() As Integer
            Dim manager As New PortableDeviceApiLib.PortableDeviceManagerClass
            Dim count As UInteger = 0UI
            manager.RefreshDeviceList()
            manager.GetDevices(Nothing, count)
            Return CInt(count)
        End Function

        ''' <summary>
        ''' パスがポータブルデバイス上のフォルダを指すとき True。デバイスのフォルダはファイルシステムの
        ''' パスを持たず、シェルの解析名（"::{…}\\?\usb#…" のようにデバイスの ID を含む）で表される。
        ''' </summary>
        Public Function IsWPD(ByVal strPath As String) As Boolean
            If String.IsNullOrEmpty(strPath) Then Return False
            Return strPath.StartsWith("::") AndAlso strPath.IndexOf("\\?\", StringComparison.Ordinal) >= 0
        End Function

    End Module
End Namespace

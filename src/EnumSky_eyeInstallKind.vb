Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>Why frmSkyeye is shown: the viewer is missing, or a newer version exists.</summary>
    Public Enum EnumSky_eyeInstallKind
        MM_NewInstall = 0
        MM_Update = 1
    End Enum

    ''' <summary>JPEG saving: baseline (MM_notProgress) or progressive.</summary>
    Public Enum EnumJpegProgression
        MM_notProgress = 0
        MM_Progress = 1
    End Enum

    ''' <summary>Size of the page thumbnails of the album window (m_AlbumThumbNailSize).</summary>
    Public Enum EnumAlbumThumbNailSize
        MM_SmallSize = 0
        MM_MediumSize = 1
        MM_LargeSize = 2
    End Enum
End Namespace

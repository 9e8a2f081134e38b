Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' WM_DEVICECHANGE: the broadcast header of a volume (drive) that arrived or went, read by
    ''' Thumbnail.WndProc to refresh the folder trees.
    ''' </summary>
    Public Module mDeviceChange

        ''' <summary>wParam of WM_DEVICECHANGE: a device was inserted.</summary>
        Public Const DBT_DEVICEARRIVAL As Integer = &H8000
        ''' <summary>wParam of WM_DEVICECHANGE: a device was removed.</summary>
        Public Const DBT_DEVICEREMOVECOMPLETE As Integer = &H8004

        ''' <summary>dbcv_devicetype of the broadcast header.</summary>
        Public Enum DEVICE_TYPES As Integer
            OEM = 0
            DEVNODE = 1
            VOLUME = 2
            PORT = 3
            NET = 4
        End Enum

        <StructLayout(LayoutKind.Sequential)>
        Public Structure DEV_BROADCAST_VOLUME
            Public dbcv_size As Integer
            Public dbcv_devicetype As Integer
            Public dbcv_reserved As Integer
            Public dbcv_unitmask As Integer
            Public dbcv_flags As Short
        End Structure

    End Module
End Namespace

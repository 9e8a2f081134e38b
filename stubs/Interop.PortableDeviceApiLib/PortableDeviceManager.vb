' Stand-in for the Windows Portable Devices API interop (Interop.PortableDeviceApiLib.dll): the
' device manager that the program's mWPD module asks for the attached cameras and phones. This
' machine has no Windows Portable Devices service, so the list is always empty.
Option Strict Off
Option Explicit On

Namespace PortableDeviceApiLib

    ''' <summary>The device manager: lists the portable devices attached (none here).</summary>
    Public Interface PortableDeviceManager
        ''' <summary>
        ''' The Plug and Play IDs of the attached devices. Called with Nothing it only sets
        ''' pcPnPDeviceIDs to their number.
        ''' </summary>
        Sub GetDevices(ByRef pPnPDeviceIDs As String, ByRef pcPnPDeviceIDs As UInteger)
        ''' <summary>Reads the list of attached devices again.</summary>
        Sub RefreshDeviceList()
    End Interface

    Public Class PortableDeviceManagerClass
        Implements PortableDeviceManager

        Public Sub GetDevices(ByRef pPnPDeviceIDs As String, ByRef pcPnPDeviceIDs As UInteger) Implements PortableDeviceManager.GetDevices
            ' No device is attached.
            pcPnPDeviceIDs = 0UI
        End Sub

        Public Sub RefreshDeviceList() Implements PortableDeviceManager.RefreshDeviceList
        End Sub
    End Class

End Namespace

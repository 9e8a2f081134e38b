' Stand-in for the Windows Portable Devices types interop (Interop.PortableDeviceTypesLib.dll), which
' Thumbnail.New requires next to the exe. Its types (property values passed to a device when it is
' opened) are used only with an attached device; the device manager stand-in
' (Interop.PortableDeviceApiLib.dll) reports none, so the program calls no member of it.
Option Strict Off
Option Explicit On

Namespace PortableDeviceTypesLib

    ''' <summary>A set of property values for a device (no device is ever opened here).</summary>
    Public Class PortableDeviceValuesClass
    End Class

End Namespace

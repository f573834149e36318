''' <summary>
''' Declares the USBM.dll calls that open a device, which returns an Int32 handle, and that
''' initialize or close a handle.
''' </summary>
Module Usbm

    Public Declare Function USBM_Open Lib "USBM.dll" Alias "USBM_Open" (ByVal pReserved As IntPtr) As Int32
    Public Declare Function USBM_Initialize Lib "USBM.dll" Alias "USBM_Initialize" (ByVal hDev As Int32) As Int32
    Public Declare Function USBM_Close Lib "USBM.dll" Alias "USBM_Close" (ByVal hDev As Int32) As Int32

End Module

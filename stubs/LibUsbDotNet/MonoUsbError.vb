' Stand-in for LibUsbDotNet's MonoLibUsb.MonoUsbError: the libusb-1.0 return codes.
Namespace MonoLibUsb

    Public Enum MonoUsbError
        Success = 0
        ErrorIO = -1
        ErrorInvalidParam = -2
        ErrorAccess = -3
        ErrorNoDevice = -4
        ErrorNotFound = -5
        ErrorBusy = -6
        ErrorTimeout = -7
        ErrorOverflow = -8
        ErrorPipe = -9
        ErrorInterrupted = -10
        ErrorNoMem = -11
        ErrorNotSupported = -12
        ErrorOther = -99
    End Enum

End Namespace

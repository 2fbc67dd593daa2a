''' <summary>
''' The programmer and tester models. The names of BX32, BX32P, BX40 and BX48 are the names of the
''' chip database's Programmer table, which DBAccess.GetFunctionIsSupported matches.
''' </summary>
Public Enum BxDeviceModel
    NotRecognized = 0
    AT89C5130Bootloader
    BX32
    BX32P
    BX40
    BX48
    BXT1
    BXT48
    CY7C68013A
    Bx24
    Bx24s
    Bx24PlusR3
    Bx38
    PromTestPro
    T48
    Jeg3
    Ultra48
    Ultra48_BTX
    Ultra96
    Ultra144
    Ultra192
    PromMaster
    BE
    LPT
End Enum

''' <summary>What a device is: a chip programmer or a current tester (BXT1, BXT48).</summary>
Public Enum BxDeviceSeries
    NotRecognized = 0
    BxProgrammerSeries
    BxTester
End Enum

''' <summary>The USB controller and driver a device is reached through.</summary>
Public Enum BxUsbController
    NotRecognized = 0
    ''' <summary>Atmel AT89C5130 behind the atmusb driver (\\.\atmusb-N).</summary>
    AT89C5130
    ''' <summary>A device reached through libusb (Nix.BxNixUsbConnection).</summary>
    libusb
    ''' <summary>A device that is no hardware (the simulated programmer).</summary>
    Simulated
End Enum

''' <summary>The parts of a BX48 that LoadFirmwareFileIntoDevice can flash.</summary>
Public Enum BxFirmwareTarget
    USBController
    SecondController
    FPGA
End Enum

''' <summary>The touch keys of a BX48.</summary>
Public Enum BxTouchKey
    None = 0
    OK
    Esc
End Enum

''' <summary>
''' The bulk pipes of the programmers, named by their endpoint address: device commands go out on
''' endpoint 1 and are answered on 0x81, chip method commands go out on endpoint 4 and their data
''' comes back on 0x86.
''' </summary>
Public Enum BxUsbPipes As Byte
    HardwareDataOut = &H1
    HardwareDataIn = &H81
    MethodDataOut = &H4
    ReadDataIn = &H86
End Enum

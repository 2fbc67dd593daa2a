''' <summary>
''' The way the programmer layer talks to a device: bulk transfers on the pipes of BxUsbPipes, the
''' device descriptor, the serial number and a reset. Implemented by BxUsbConnectionAT89C5130 (the
''' atmusb driver), Nix.BxNixUsbConnection (libusb) and the simulated programmer of stubs/.
''' </summary>
''' <remarks>
''' The commands and their answers (first byte of each frame; device commands on HardwareDataOut
''' answered on HardwareDataIn, chip method commands on MethodDataOut answered on ReadDataIn):
''' C1/C2/C3 serial, hardware and firmware version (answer &amp;H3D then the text);
''' 55 start the boot loader, 56/57 X2 bit on/off;
''' D0 power down, D1 power up, D2 start the main controller boot loader, D3 restart the FPGA,
''' E1 erase, E2 program and E3 read the FPGA configuration memory, 01/02/0F erase, program and leave the
''' main controller boot loader (BX48 firmware updates);
''' B0/B1 touch keys; 20 ... AA current measurement (BXT48); A0 calibration values; 90/91 load and
''' run a code snippet (BxCodeSnippetRunner).
''' Chip jobs: 70 LED, 71 voltages, 72 VPP driver, 73 pin drivers off, 74 pin connection, 75 direct
''' port access, 76 direct latch access, 77 pin contact test; and the chip methods of the chip
''' database by their method byte (30 read signature, 20 read, 50 program, 40 erase, 45 protect,
''' 46 unprotect, 34 read options), each as method byte, 4 address bytes and 2 count bytes (high
''' byte first), followed by the data to program. A method answers its method byte followed by the
''' data read, or by &amp;H5A when done and any other byte when it failed.
''' </remarks>
Public Interface IBxUsbConnection

    ''' <summary>Sends length bytes of buffer on pipe; returns the number of bytes sent.</summary>
    Function usb_send_bulk(pipe As BxUsbPipes, buffer As Byte(), length As Integer) As Integer

    ''' <summary>Reads at most length bytes from pipe into buffer; returns the number read.</summary>
    Function usb_get_bulk(pipe As BxUsbPipes, buffer As Byte(), length As Integer) As Integer

    ''' <summary>The device descriptor (vendor and product ID).</summary>
    Function DEVGetDesc() As BxUsbDeviceUtilities.DevDesc

    Function GetDeviceSerialNumber() As String

    Sub ResetDevice()

End Interface

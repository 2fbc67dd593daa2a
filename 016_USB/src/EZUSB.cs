//=======================================================================

using System;
using System.Runtime.InteropServices;
using Microsoft.Win32.SafeHandles;


/// <summary>
/// Applies to the EZUSB class itself. The nested structs keep C#'s default sequential layout, and
/// Marshal.SizeOf measures that layout when each method sizes its DeviceIoControl input buffer.
/// </summary>
[StructLayout(LayoutKind.Sequential, Pack = 1)]

internal class EZUSB
{
    /// <summary>
    /// Input buffer for IOCTL_Ezusb_SETINTERFACE: two bytes, the interface number first and then
    /// the alternate setting.
    /// </summary>
    public struct _SetInterface
    {
        public byte InterfaceNum;
        public byte AlternateSet;
    };

    /// <summary>
    /// Field order and widths follow the standard 18-byte USB device descriptor. Every ushort
    /// already falls on an even offset, so Marshal.SizeOf gives 18 with no padding. It is used only
    /// as a staging copy in iGetDeviceDecriptor.
    /// </summary>
    public struct _UsbDeviceDescriptor
    {
        public byte length;
        public byte DescriptorType;
        public ushort bcdUSB;
        public byte DeviceClass;
        public byte DeviceSubClass;
        public byte DeviceProtocol;
        public byte MaxPacketSize0;
        public ushort idVendor;
        public ushort idProduct;
        public ushort bcdDevice;
        public byte iManufacturer;
        public byte iProduct;
        public byte iSerialNumber;
        public byte NumConfigurations;
    }

    /// <summary>
    /// Input buffer of IOCTL_Ezusb_VENDOR_REQUEST. Value carries the RAM address, Length the byte
    /// count, Direction either DirectionRead or DirectionWrite, and Data the single byte of a
    /// one-byte write. Value starts at offset 2 after Request, so Marshal.SizeOf gives 10 bytes.
    /// </summary>
    public struct _VendorRequestIn
    {
        public byte Request;
        public ushort Value;
        public ushort Index;
        public ushort Length;
        public byte Direction;
        public byte Data;
    }

    /// <summary>
    /// The only input of IOCTL_EZUSB_ANCHOR_DOWNLOAD_2: the 16-bit RAM address where a block write
    /// starts.
    /// </summary>
    public struct _Anchor_Download_Control
    {
        public UInt16 Offset;
    }

    /// <summary>
    /// The only input of the bulk IOCTLs: the pipe number, widened to four bytes.
    /// </summary>
    public struct _BulkTransferControl
    {
        public uint pipeNum;
    }

    //----------------------------------
    //private Varuiablen und Prozeduren
    //----------------------------------
    private const uint GENERIC_READ = 0x80000000,
                        GENERIC_WRITE = 0x40000000,
                        FILE_SHARE_WRITE = 0x2,
                        FILE_SHARE_READ = 0x1,
                        OPEN_EXISTING = 0x3,
                        InvalideDeviceHandle = 0xFFFFFFFF;


    //=====================
    //CTL - Codes
    //=====================
    private const uint IOCTL_Ezusb_GET_DEVICE_DESCRIPTOR = 0x222004;

    private const uint IOCTL_Ezusb_SETINTERFACE = 0x222040;

    /// <summary>
    /// iAbortPipe and iResetPipe differ only in which of these two codes they send.
    /// </summary>
    private const uint IOCTL_Ezusb_RESETPIPE = 0x222035;

    private const uint IOCTL_Ezusb_ABORTPIPE = 0x22203D;

    private const uint IOCTL_Ezusb_VENDOR_REQUEST = 0x222014;

    /// <summary>
    /// Used only by the block overload of iRAM_Write. The one-byte write and both reads go through
    /// IOCTL_Ezusb_VENDOR_REQUEST instead.
    /// </summary>
    private const uint IOCTL_EZUSB_ANCHOR_DOWNLOAD_2 = 0x22206D;

    /// <summary>
    /// Shared by both iBulk_Read overloads: the byte form asks for 1 byte, the block form for Count
    /// bytes.
    /// </summary>
    private const uint IOCTL_EZUSB_BULK_READ = 0x22204E;

    /// <summary>
    /// Shared by both iBulk_Write overloads.
    /// </summary>
    private const uint IOCTL_EZUSB_BULK_WRITE = 0x222051;



    //=======================
    // Konstanten
    //=======================
    const byte DirectionWrite = 0x00;
    /// <summary>
    /// Written into _VendorRequestIn.Direction. Read requests also leave Data at 0, because the
    /// answer comes back in the output buffer.
    /// </summary>
    const byte DirectionRead = 0x01;
    /// <summary>
    /// Has the same bit value as USB.IError.Err_DeviceIOCtl. Each wrapper ORs it into the caller's
    /// error word when DeviceIoControl returns false. Nothing here clears that word, so one
    /// variable collects failures across many calls until the caller resets it.
    /// </summary>
    private const int Err_DeviceIOCtl = 0x10;

    //=================================
    // OpenDriver
    //=================================

    //-----------------------------
    // CreateFile - API -Call
    //-----------------------------
    [DllImport("kernel32.dll", EntryPoint = "CreateFileA", CharSet = CharSet.Ansi)]
    internal static extern int CreateFile(
        string lpFileName,
        uint DesiredAccess,
        uint ShareMode,
        uint Security_Attributes,
        uint CreationDisposition,
        uint FlagsAndAttributes,
        uint hTemplateFile);

    //-------
    // ioOpenDriver
    //-------
    public static int iOpenDriver(string DriverName, byte DevNum)
    {
        // Builds a device path in the Win32 \\.\ namespace from the driver name and device number.
        // For example, DriverName "Dev" with DevNum 3 gives \\.\Dev-3.
        string sDriver = @"\\.\" + DriverName + "-" + DevNum.ToString();
        // Opens the existing device with write access only. The returned int is the handle every
        // other method takes. On failure CreateFile returns INVALID_HANDLE_VALUE, which as an int
        // is -1, the same bit pattern as InvalideDeviceHandle. The value is returned unchanged for
        // the caller to test.
        return CreateFile(sDriver,
                         GENERIC_WRITE,
                         FILE_SHARE_WRITE,
                         0, OPEN_EXISTING, 0, 0);
    }

    //=================================
    //iCloseDriver
    //=================================

    //------------
    // CloseHandle - API -Call
    //------------
    [DllImport("kernel32.dll", EntryPoint = "CloseHandle")]
    internal static extern bool CloseHandle(int Handle);

    //--------------
    // iCloseDriver
    //--------------
    public static void iCloseDriver(int Handle)
    {
        // CloseHandle's result is dropped, so a bad or already-closed handle goes unreported.
        // After this call the handle must not be passed to the other methods.
        CloseHandle(Handle);
    }


    //********************************
    //iGetDeviceDexcriptor     
    //*********************************

    // GetDeviceIOControl - API - Call
    //--------------------------------
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SaveGetUSBDescriptor
        (int Handle, 
        uint IoControlCode,
        ref _UsbDeviceDescriptor InusbDD,
        int InBufferSize,
        ref _UsbDeviceDescriptor OutusbDD,
        int OutBufferSize,
        ref uint ByteReturn,
        uint lpOverLapped);

    // iGetDeviceDescriptor
    //---------------------
    public static void iGetDeviceDecriptor
        (int Handle,
        ref USB.UsbDeviceDescriptor usbDD,
        ref int I_IError)
    {
        uint i_ByteReturn = 0;
        Boolean r_Boolean;
        // Zero-initialized staging struct with the 18-byte descriptor layout. It serves as both
        // the input and the output buffer of the call below.
        _UsbDeviceDescriptor tusbDD = new _UsbDeviceDescriptor();
        // Both buffer sizes come from Marshal.SizeOf of the caller's USB.UsbDeviceDescriptor, not
        // of tusbDD. So that type's marshaled size sets how many bytes the driver is told it may
        // use.
        r_Boolean = SaveGetUSBDescriptor(Handle,
                                         IOCTL_Ezusb_GET_DEVICE_DESCRIPTOR,
                                         ref tusbDD,
                                          Marshal.SizeOf(usbDD),
                                         ref tusbDD,
                                          Marshal.SizeOf(usbDD),
                                          ref i_ByteReturn, 0);

        // Copied field by field because USB.UsbDeviceDescriptor is a separate type. The copy runs
        // before the result is checked. After a failed call the caller still receives tusbDD's
        // contents, which stay all zeros if the driver wrote nothing.
        usbDD.length = tusbDD.length;
        usbDD.DescriptorType = tusbDD.DescriptorType;
        usbDD.bcdUSB = tusbDD.bcdUSB;
        usbDD.DeviceClass = tusbDD.DeviceClass;
        usbDD.DeviceSubClass = tusbDD.DeviceSubClass;
        usbDD.DeviceProtocol = tusbDD.DeviceProtocol;
        usbDD.MaxPacketSize0 = tusbDD.MaxPacketSize0;
        usbDD.idVendor = tusbDD.idVendor;
        usbDD.idProduct = tusbDD.idProduct;
        usbDD.bcdDevice = tusbDD.bcdDevice;
        usbDD.iManufacturer = tusbDD.iManufacturer;
        usbDD.iProduct = tusbDD.iProduct;
        usbDD.iSerialNumber = tusbDD.iSerialNumber;
        usbDD.NumConfigurations = tusbDD.NumConfigurations;


        if (!r_Boolean)
        {
            I_IError = I_IError | Err_DeviceIOCtl;
        }
    }


    //**************************************
    // iSetInterface      
    //**************************************

    // DeviceIOControl - API - Call
    //--------------------------------
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SaveSetInterface(
            int Handle,
            uint IoCotrolCode,
            ref _SetInterface InterfaceSet,
            int InBufferSize,
            uint POutBuffer,
            int OutBufferSize,
            ref uint ByteReturn,
            uint lpOverLapped);

    // iSetInterface
    //---------------------
    public static void iSetInterface(
        int Handle,
        byte IntNumber,
        byte AltSetting,
        ref int I_IError)
    {
        _SetInterface InterfaceSet;
        uint ByteReturn = 0;

        Boolean r_Boolean = false;

        // InterfaceSet is a local with no initializer, so both fields must be assigned before C#
        // allows passing it by ref.
        InterfaceSet.InterfaceNum = IntNumber;
        InterfaceSet.AlternateSet = AltSetting;

        // There is no output buffer: its pointer and size are both 0, and ByteReturn is not read
        // afterwards.
        r_Boolean = SaveSetInterface(Handle,
                         IOCTL_Ezusb_SETINTERFACE,
                         ref InterfaceSet,
                         Marshal.SizeOf(InterfaceSet),
                         0, 0,
                         ref ByteReturn, 0);

        if (!r_Boolean)
        {
            I_IError = I_IError | Err_DeviceIOCtl;
        }
    }


    //***************************************
    // iAbortPipe
    //***************************************

    //DeviceIOControl - API - Call
    //--------------------------------
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SavePipeHandling(
        int Handle,
        uint IoCotrolCode,
        ref uint Pipe,
        int InBufferSize,
        uint POutBuffer,
        int OutBufferSize,
        ref uint ByteReturn,
        uint lpOverLapped);

    // iAbortPipe
    //-------------
    public static void iAbortPipe(int Handle, int PipeNumber)
    {
        uint Pipe;
        uint ByteReturn = 0;

        // The int pipe number is reinterpreted as uint, so -1 becomes 0xFFFFFFFF. It is sent as a
        // four-byte input buffer.
        Pipe = (uint)PipeNumber;
        // The DeviceIoControl result is discarded and the method has no error parameter, so a
        // failed abort is not reported to the caller.
        SavePipeHandling(Handle,
                                     IOCTL_Ezusb_ABORTPIPE,
                                     ref Pipe,
                                     Marshal.SizeOf(Pipe),
                                     0, 0,
                                     ref ByteReturn, 0);
    }

    // iResetPipe
    //------------
    public static void iResetPipe(int Handle, int PipeNumber)
    {
        uint Pipe;
        uint ByteReturn = 0;

        Pipe = (uint)PipeNumber;
        // Same call as iAbortPipe apart from the IOCTL code, and failures are likewise not
        // reported.
        SavePipeHandling(Handle,
                                     IOCTL_Ezusb_RESETPIPE,
                                     ref Pipe,
                                     Marshal.SizeOf(Pipe),
                                     0, 0,
                                     ref ByteReturn, 0);
    }

    //********************************
    // iRAM_lesen
    //********************************

    // DeviceIOControl - API - Call
    //--------------------------------
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SaveRAM_ReadByte(
                                                  int Handle,
                                                  uint IoCotrolCode,
                                                  ref _VendorRequestIn VendorRequestIn,
                                                  int InBufferSize,
                                                  ref byte RetByte,
                                                  int OutBufferSize,
                                                  ref uint ByteReturn,
                                                  uint lpOverLapped);

    // iRAM_read
    //------------
    public static void iRAM_Read(int Handle,
                               int Addr, ref byte RetByte,
                               ref int I_IError)
    {
        _VendorRequestIn VendorRequestIn;
        uint ByteReturn = 0;
        Boolean r_Boolean = false;

        // Every vendor-request access in this class uses this same request code. Only Direction,
        // Data and Length tell a read from a write.
        VendorRequestIn.Request = 0xA0;
        // The address is cut to 16 bits: Addr 0x17F92 is sent as 0x7F92, and -1 becomes 0xFFFF.
        VendorRequestIn.Value = (ushort)Addr;
        VendorRequestIn.Index = 0;
        VendorRequestIn.Length = 1;
        VendorRequestIn.Direction = DirectionRead;
        VendorRequestIn.Data = 0x0;

        int SizeOfIn = Marshal.SizeOf(VendorRequestIn);

        // The caller's RetByte is the one-byte output buffer, so the value read lands there
        // directly. It is not reset when the call fails.
        r_Boolean = SaveRAM_ReadByte(Handle,
                               IOCTL_Ezusb_VENDOR_REQUEST,
                               ref VendorRequestIn,
                               SizeOfIn,
                               ref RetByte,
                               1,
                               ref ByteReturn, 0);
        if (!r_Boolean)
        {
            I_IError = I_IError | Err_DeviceIOCtl;
        }
    }

    //***********************************
    //iRAM_schreiben
    //***********************************

    // DeviceIOControl - API - Call
    //--------------------------------
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SaveRAM_WriteByte(
                                                  int Handle,
                                                  uint IoCotrolCode,
                                                  ref _VendorRequestIn VendorRequestIn,
                                                  int InBufferSize,
                                                  uint POutBuffer,
                                                  int OutBufferSize,
                                                  ref uint ByteReturn,
                                                  uint lpOverLapped);

    // iRAM_schreiben
    //---------------
    public static void iRAM_Write(
        int Handle,
        int Addr,byte DataByte, 
                            ref int I_IError)
    {
        _VendorRequestIn VendorRequestIn;
        uint ByteReturn = 0;

        Boolean r_Boolean = false;

        VendorRequestIn.Request = 0xA0;
        VendorRequestIn.Value =  (ushort)Addr;
        VendorRequestIn.Index = 0;
        VendorRequestIn.Length = 1;
        // DirectionWrite plus the byte in Data means the whole write fits in the input buffer, so
        // no output buffer is passed.
        VendorRequestIn.Direction = DirectionWrite;
        VendorRequestIn.Data = DataByte;

        int SizeOfIn = Marshal.SizeOf(VendorRequestIn);
        r_Boolean = SaveRAM_WriteByte(Handle,
                               IOCTL_Ezusb_VENDOR_REQUEST,
                               ref VendorRequestIn,
                               SizeOfIn,
                               0,0,
                               ref ByteReturn, 0);
        if (!r_Boolean)
        {
            I_IError = I_IError | Err_DeviceIOCtl;
        }
    }

    //*****************************************
    // iRAM_readblock
    //*****************************************

    // DeviceIOControl - API - Call
    //--------------------------------
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SaveRAM_ReadBlock(
                                      int Handle,
                                      uint IoCotrolCode,
                                      ref _VendorRequestIn VendorRequestIn,
                                      int InBufferSize,
                                      [MarshalAs(UnmanagedType.LPArray)] byte[] Buffer,
                                      int OutBufferSize,
                                      ref uint ByteReturn,
                                      uint lpOverLapped);

    // iRAM_readblock
    //---------------
    public static void iRAM_Read(
        int Handle,
        int Addr, 
        ref byte[] Buffer, 
        int ArrayIndex, 
        int Count, 
        ref int I_IError)
    {
        _VendorRequestIn VendorRequestIn;
        uint i_ByteReturn = 0;
        Boolean r_Boolean = false;
        // Temporary buffer of exactly Count bytes. A negative Count throws OverflowException here,
        // before any device access.
        byte[] i_Buffer = new byte[Count];
        UInt16 u_Addr = (UInt16)Addr;
        // Count is cut to 16 bits for the Length field; for example, 70000 becomes 4464. The
        // output buffer size below still uses the full Count.
        UInt16 u_Count = (UInt16)Count;

        VendorRequestIn.Request = 0xA0;
        VendorRequestIn.Value = u_Addr;
        VendorRequestIn.Index = 0;
        VendorRequestIn.Length = u_Count;
        VendorRequestIn.Direction = DirectionRead;
        VendorRequestIn.Data = 0x0;

        int SizeOfIn = Marshal.SizeOf(VendorRequestIn);

        // Data comes back in i_Buffer. i_ByteReturn receives the count the driver reports but is
        // never read.
        r_Boolean = SaveRAM_ReadBlock(Handle,
                               IOCTL_Ezusb_VENDOR_REQUEST,
                               ref VendorRequestIn,
                               SizeOfIn,
                               i_Buffer,
                               Count,
                               ref i_ByteReturn, 0);

        // Copies all Count bytes into the caller's array at ArrayIndex, even when the call failed.
        // If Buffer has fewer than ArrayIndex + Count slots, CopyTo throws before the error bit is
        // set. Buffer is passed by ref but never reassigned.
        i_Buffer.CopyTo(Buffer, ArrayIndex);

        if (!r_Boolean)
        {
            I_IError = I_IError | Err_DeviceIOCtl;
        }
    }// iRAM_readblock

    //********************************
    // iRAM_writeblock
    //********************************

    //DeviceIOControl - API - Call
    //--------------------------------
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SaveRAM_WriteBlock(
                                  int Handle,
                                  uint IoCotrolCode,
                                  ref _Anchor_Download_Control Anchor_Download_Control,
                                  int InBufferSize,
                                  [MarshalAs(UnmanagedType.LPArray)] byte[] Buffer,
                                  int OutBufferSize,
                                  ref uint ByteReturn,
                                  uint lpOverLapped);

    // iRAM_writeblock
    //----------------
    public static void iRAM_Write(
                               int Handle,
                               int Addr,
                                byte[] Buffer, 
                               int ArrayIndex,
                              int Count,
                                ref int I_IError)
    {
        // Block writes use the anchor-download IOCTL rather than the vendor request used by the
        // one-byte write. Its input carries only the start address.
        _Anchor_Download_Control Anchor_Download_Control;
        Boolean r_Boolean = false;
        uint i_ByteReturn = 0;
        byte[] i_Buffer = new byte[Count];
        UInt16 u_Addr = (UInt16)Addr;
        // Cut to 16 bits like the address; for example, Count 65537 becomes 1. This truncated
        // value is what the call below passes as the data length.
        UInt16 u_Count = (UInt16)Count;

        Anchor_Download_Control.Offset = u_Addr;
        int SizeOfIn = Marshal.SizeOf(Anchor_Download_Control);

        // Copies Buffer[ArrayIndex] through Buffer[ArrayIndex + Count - 1] into a fresh array.
        // Array.Copy throws if that range runs past the end of Buffer.
        Array.Copy(Buffer, ArrayIndex, i_Buffer, 0, Count);


        // The data bytes travel in DeviceIoControl's output-buffer slot, with u_Count as its size,
        // while the input buffer holds only the offset.
        r_Boolean = SaveRAM_WriteBlock(Handle,
                             IOCTL_EZUSB_ANCHOR_DOWNLOAD_2,
                             ref Anchor_Download_Control,
                             SizeOfIn,
                             i_Buffer,
                             u_Count,
                             ref i_ByteReturn, 0);

        if (!r_Boolean)
        {
            I_IError = I_IError | Err_DeviceIOCtl;
        }
    } // iRAM_writeblock

    //***********************************
    // iBulk_lesen
    //***********************************

    //DeviceIOControl - API - Call
    //--------------------------------
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SaveBulk_ReadByte(
                                  int Handle,
                                  uint IoCotrolCode,
                                  ref _BulkTransferControl BulkTransferControl,
                                  int InBufferSize,
                                  ref byte RetByte,
                                  int OutBufferSize,
                                  ref uint ByteReturn,
                                  uint lpOverLapped);


    // iBulk_lesen
    //------------
    public static void iBulk_Read(int Handle, 
        byte PipeNumber, ref byte RetByte, 
        ref int I_IError)
    {
        _BulkTransferControl BulkTransferControl;
        uint ByteReturn = 0;
        Boolean r_Boolean = false;

        // Widened from byte to the four-byte pipeNum field.
        BulkTransferControl.pipeNum = PipeNumber;

        int SizeOfIn = Marshal.SizeOf(BulkTransferControl);

        // Reads one byte from the pipe straight into the caller's RetByte, with an output size of
        // 1.
        r_Boolean = SaveBulk_ReadByte(Handle,
                               IOCTL_EZUSB_BULK_READ,
                               ref BulkTransferControl,
                               SizeOfIn,
                               ref RetByte,
                               1,
                               ref ByteReturn, 0);
        if (!r_Boolean)
        {
            I_IError = I_IError | Err_DeviceIOCtl;
        }
    }

    //***********************************
    // iBulk_schreiben
    //***********************************

    //DeviceIOControl - API - Call
    //--------------------------------
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SaveBulk_WriteByte(
                                  int Handle,
                                  uint IoCotrolCode,
                                  ref _BulkTransferControl BulkTransferControl,
                                  int InBufferSize,
                                  ref byte DByte,
                                  int OutBufferSize,
                                  ref uint ByteReturn,
                                  uint lpOverLapped);

    // iBulk_schreiben
    //-----------------
    public static void iBulk_Write(
        int Handle,
        byte PipeNumber, 
        byte DByte,
                            ref int I_IError)
    {
        _BulkTransferControl BulkTransferControl;
        uint c_ByteReturn = 0;
        Boolean r_Boolean = false;

        BulkTransferControl.pipeNum = PipeNumber;

        int SizeOfIn = Marshal.SizeOf(BulkTransferControl);
        // The byte to send is passed by ref in the output-buffer slot with size 1. The input holds
        // only the pipe number.
        r_Boolean = SaveBulk_WriteByte(Handle,
                               IOCTL_EZUSB_BULK_WRITE,
                               ref BulkTransferControl,
                               SizeOfIn,
                              ref DByte ,
                               1,
                               ref c_ByteReturn, 0);
        if (!r_Boolean)
        {
            I_IError = I_IError | Err_DeviceIOCtl;
        }
    }

    //***********************************
    //! Bullk_readblock
    //***********************************

    //DeviceIOControl - API - Call
    //--------------------------------
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SaveBulk_ReadBlock(
                                  int Handle,
                                  uint IoCotrolCode,
                                  ref _BulkTransferControl BulkTransferControl,
                                  int InBufferSize,
                                  [MarshalAs(UnmanagedType.LPArray)] byte[] Buffer,
                                  int OutBufferSize,
                                  ref uint ByteReturn,
                                  uint lpOverLapped);



    // iBulk_readblock
    //----------------
    public static void iBulk_Read(
        int Handle,
        byte PipeNumber, 
        ref byte[] Buffer, 
        int ArrayIndex, 
        int Count, 
        ref int I_IError)
    {
        _BulkTransferControl BulkTransferControl;
        uint i_ByteReturn = 0;
        Boolean r_Boolean = false;
        byte[] i_Buffer = new byte[Count];
        // The size handed to the driver is Count cut to 16 bits, while i_Buffer holds the full
        // Count; for example, 70000 gives a size of 4464.
        UInt16 u_Count = (UInt16)Count;

        BulkTransferControl.pipeNum = PipeNumber;

        int SizeOfIn = Marshal.SizeOf(BulkTransferControl);

        r_Boolean = SaveBulk_ReadBlock(Handle,
                               IOCTL_EZUSB_BULK_READ,
                               ref BulkTransferControl,
                               SizeOfIn,
                               i_Buffer,
                               u_Count,
                               ref i_ByteReturn, 0);

        // Copies every byte of i_Buffer into Buffer at ArrayIndex, whatever the result and however
        // many bytes came back. It throws if Buffer is too short.
        i_Buffer.CopyTo(Buffer,ArrayIndex);

        if (!r_Boolean)
        {
            I_IError = I_IError | Err_DeviceIOCtl;
        }
    } // iBulk_readblock

    //*********************************
    //! Bullk_writeblock
    //*********************************

    //DeviceIOControl - API - Call
    //--------------------------------
    [DllImport("kernel32.dll", EntryPoint = "DeviceIoControl")]
    internal static extern bool SaveBulk_WriteBlock(
                                  int Handle,
                                  uint IoCotrolCode,
                                  ref _BulkTransferControl BulkTransferControl,
                                  int InBufferSize,
                                  [MarshalAs(UnmanagedType.LPArray)] byte[] Buffer,
                                  int OutBufferSize,
                                  ref uint ByteReturn,
                                  uint lpOverLapped);
    // iBulk_writeblock
    //-----------------
    public static void iBulk_Write(
        int Handle,
        byte PipeNumber, 
        byte[] Buffer,
        int ArrayIndex, 
        int Count, 
                                ref int I_IError)
    {
        _BulkTransferControl BulkTransferControl;
        uint i_ByteReturn = 0;
        Boolean r_Boolean = false;
        byte[] i_Buffer = new byte[Count];
        UInt16 u_Count = (UInt16)Count;

        BulkTransferControl.pipeNum = PipeNumber;

        int SizeOfIn = Marshal.SizeOf(BulkTransferControl);

        // The caller's slice is copied out first, so the driver receives exactly Count bytes
        // starting at ArrayIndex.
        Array.Copy(Buffer, ArrayIndex, i_Buffer, 0, Count);

        // Goes through the SaveBulk_ReadBlock import, whose signature is identical to
        // SaveBulk_WriteBlock. The IOCTL_EZUSB_BULK_WRITE code is what selects a write, with the
        // data in the output-buffer slot.
        r_Boolean = SaveBulk_ReadBlock(Handle,
                               IOCTL_EZUSB_BULK_WRITE,
                               ref BulkTransferControl,
                               SizeOfIn,
                               i_Buffer,
                               u_Count,
                               ref i_ByteReturn, 0);
        if (!r_Boolean)
        {
            I_IError = I_IError | Err_DeviceIOCtl;
        }
    }


    //===============
    // iProgReset
    //===============
    public static void iProgReset(int Handle, ref int I_IError)
    {
        // Writes 1 to RAM address 0x7F92 through the one-byte vendor-request write, while
        // iProgStart writes 0 to the same address. Errors OR into I_IError just as in iRAM_Write.
        iRAM_Write(Handle, 0x7f92, (byte)1, ref I_IError);
    }

    //================
    // iProgStart
    //==================
    public static void iProgStart(int Handle, ref int I_IError)
    {
        // Counterpart of iProgReset: writes 0 to 0x7F92 through the same one-byte write.
        iRAM_Write(Handle, 0x7f92, (byte)0, ref I_IError);
    }




}//Ende class EZUSB

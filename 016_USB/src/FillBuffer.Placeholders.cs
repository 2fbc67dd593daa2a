using System;

public partial class FillBuffer
{
    // The boot images for modes 1, 2, 4, 5 and 6 (8051 code like ArrayIMode_3) are not in the
    // sources and cannot be had. These placeholders write nothing, so SetDeviceEnabled loads an
    // all-zero image for those modes.
    public static void ArrayIMode_1(ref Byte[] Buffer) { }

    public static void ArrayIMode_2(ref Byte[] Buffer) { }

    public static void ArrayIMode_4(ref Byte[] Buffer) { }

    public static void ArrayIMode_5(ref Byte[] Buffer) { }

    public static void ArraySimpleMode(ref Byte[] Buffer) { }
}

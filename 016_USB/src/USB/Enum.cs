/*
 * Groups of named constants that the library's methods take as plain bytes, ints and bools instead
 * of enums. Some groups are indices or sequential codes and others are bit flags meant to be
 * combined with OR, so the kind matters when testing or combining them.
 */
namespace USB
{

    //Ports
    //=============
    public class Ports
    {
        /// <summary>
        /// Port indices 0 to 2, not bit masks; they select one port at a time.
        /// </summary>
        public const byte PortA = 0;
        public const byte PortB = 1;
        public const byte PortC = 2;
    }


    //Pins
    //=============
    public class Pins
    {
        /// <summary>
        /// One bit per pin, so masks combine with OR: Pin0 | Pin3 gives 0x09.
        /// </summary>
        public const byte Pin0 = 0x1;
        public const byte Pin1 = 0x2;
        public const byte Pin2 = 0x4;
        public const byte Pin3 = 0x8;
        public const byte Pin4 = 0x10;
        public const byte Pin5 = 0x20;
        public const byte Pin6 = 0x40;
        public const byte Pin7 = 0x80;
    }


    //MC_Modi
    //=============
    public class MC_Modi
    {
        public const byte CommonMode = 0;
        public const byte IMode_1 = 1;
        public const byte IMode_2 = 2;
        public const byte IMode_3 = 3;
        public const byte IMode_4 = 4;
        public const byte IMode_5 = 5;
        public const byte SimpleMode = 6;
    }

    //==================
    //Error - Objekt
    //==================
    public class IError
    {
        /// <summary>
        /// Every code is a distinct bit, from 0x1 up to 0x20000, so several errors can be held in
        /// one int. Err_No (0) means no bit is set. Test one error with (err &amp;
        /// IError.Err_DeviceIOCtl) != 0; that 0x10 bit is the one EZUSB sets.
        /// </summary>
        public const int Err_No = 0;
        public const int Err_DeviceNotOpened = 0x1;
        public const int Err_DeviceNumber = 0x2;
        public const int Err_DriverName = 0x4;
        public const int Err_DeviceNotEnabled = 0x8;
        public const int Err_DeviceIOCtl = 0x10;
        public const int Err_AI2CNotAck = 0x20;
        public const int Err_DI2CNotAck = 0x40;
        public const int Err_I2CBus = 0x80;
        public const int Err_Array = 0x100;
        public const int Err_McMode = 0x200;
        public const int Err_Pointer = 0x400;
        public const int Err_DownLoadFile = 0x800;
        public const int Err_PinNumber = 0x1000;
        public const int Err_EEPType = 0x2000;
        public const int Err_ClockDelay = 0x4000;
        public const int Err_InterruptNumber = 0x8000;
        public const int Err_InterruptHandling = 0x10000;
        public const int Err_SetBootEEP = 0x20000;
    }

    //==================
    // EEPType
    //==================
    public class EEPType
    {
        /// <summary>
        /// Sequential codes 0 to 9, not flags, and the number in a name is not its value: C04 is 3
        /// and C256 is 9.
        /// </summary>
        public const byte C00 = 0;
        public const byte C01 = 1;
        public const byte C02 = 2;
        public const byte C04 = 3;
        public const byte C08 = 4;
        public const byte C16 = 5;
        public const byte C32 = 6;
        public const byte C64 = 7;
        public const byte C128 = 8;
        public const byte C256 = 9;
    }

    //=============
    //Interrupt
    //=============
    public class Interrupt
    {
        /// <summary>
        /// EX0 and EX1 select an interrupt by number. The two bools are named values for enabling
        /// or disabling it.
        /// </summary>
        public const byte EX0 = 0x0;
        public const byte EX1 = 0x1;
        public const bool IntEnabled = true;
        public const bool IntDisabled = false;
    }
}

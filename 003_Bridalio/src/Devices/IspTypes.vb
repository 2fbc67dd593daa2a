Namespace Bridalio.Progstudio

    ''' <summary>How batchisp reaches the controller (Settings.ProgStudio.AtmelFlip.Interface: 0 USB, 1 RS232).</summary>
    Public Enum ISPHardware
        USB = 0
        RS232 = 1
    End Enum

    ''' <summary>The serial port batchisp uses over RS232 (Settings.ProgStudio.AtmelFlip.V24Port is the index).</summary>
    Public Enum ISPPort
        COM1
        COM2
        COM3
        COM4
        COM5
        COM6
        COM7
        COM8
    End Enum

    ''' <summary>The read protection batchisp sets (Settings.ProgStudio.AtmelFlip.ReadProtectionLevel: 0 to 2).</summary>
    Public Enum ISPSecurityLevel
        SSL0
        SSL1
        SSL2
    End Enum

    ''' <summary>The Atmel 8051 controllers batchisp programs, by the names it takes for -device.</summary>
    Public Enum ISPDevice
        AT89C5114
        AT89C5115
        AT89C5122
        AT89C5130A
        AT89C5131A
        AT89C5132
        AT89C51AC3
        AT89C51CC01
        AT89C51CC03
        AT89C51ED2
        AT89C51IC2
        AT89C51ID2
        AT89C51RB2
        AT89C51RC2
        AT89C51RD2
        AT89C51RE2
        AT89C51SND1C
        AT89C51SND2C
    End Enum

End Namespace

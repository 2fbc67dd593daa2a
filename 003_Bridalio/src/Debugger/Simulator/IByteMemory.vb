Namespace Bridalio.Progstudio

    ''' <summary>
    ''' A byte-addressed memory area of the simulated MCS-51 (direct map, IDATA, SFRs, XDATA, code).
    ''' </summary>
    Public Interface IByteMemory
        Default Property Item(ByVal address As Integer) As Byte
    End Interface

    ''' <summary>
    ''' The bit-addressable area: bit addresses 0 to 127 lie in bytes 20h to 2Fh, 128 to 255 in the
    ''' SFRs whose address ends in 0 or 8.
    ''' </summary>
    Public Interface IBitMemory
        Default Property Bit(ByVal bitnum As Integer) As Boolean
    End Interface

End Namespace

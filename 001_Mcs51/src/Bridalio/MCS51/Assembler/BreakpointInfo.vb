Namespace Bridalio.MCS51.Assembler
    ''' <summary>
    ''' Flags enum: values are bit masks that can be combined with Or; None is 0.
    ''' </summary>
    <Flags()>
    Public Enum BreakpointInfo
        None = 0
        HardCoded = 1
        Temporary = 2
        IsBreakPoint = 4
        Enabled = 8
    End Enum
End Namespace

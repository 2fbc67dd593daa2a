Imports System.Runtime.InteropServices

Namespace Bridalio.[Shared]

''' <summary>
''' Structure für Umwandelung in zu und von Hi und Lowbytes
''' </summary>
<StructLayout(LayoutKind.Explicit)>
Public Structure HiLoCalc
    ''' <summary>
    ''' All fields overlap, so which byte is low depends on machine byte order; on little-endian
    ''' machines Byte0 is the lowest. Example: Long0 = &amp;H12345678 gives Byte0 &amp;H78, Byte1
    ''' &amp;H56 and Short1 &amp;H1234.
    ''' </summary>
    <System.Runtime.InteropServices.FieldOffset(0)> Public Long0 As Long
    <System.Runtime.InteropServices.FieldOffset(0)> Public Integer0 As Integer
    <System.Runtime.InteropServices.FieldOffset(4)> Public Integer1 As Integer
    <System.Runtime.InteropServices.FieldOffset(0)> Public Short0 As Short
    <System.Runtime.InteropServices.FieldOffset(2)> Public Short1 As Short
    <System.Runtime.InteropServices.FieldOffset(4)> Public Short2 As Short
    <System.Runtime.InteropServices.FieldOffset(6)> Public Short3 As Short
    <System.Runtime.InteropServices.FieldOffset(0)> Public Byte0 As Byte
    <System.Runtime.InteropServices.FieldOffset(1)> Public Byte1 As Byte
    <System.Runtime.InteropServices.FieldOffset(2)> Public Byte2 As Byte
    <System.Runtime.InteropServices.FieldOffset(3)> Public Byte3 As Byte
    <System.Runtime.InteropServices.FieldOffset(4)> Public Byte4 As Byte
    <System.Runtime.InteropServices.FieldOffset(5)> Public Byte5 As Byte
    <System.Runtime.InteropServices.FieldOffset(6)> Public Byte6 As Byte
    <System.Runtime.InteropServices.FieldOffset(7)> Public Byte7 As Byte

    ''' <summary>
    ''' Each helper overwrites fields of this structure, so any earlier value held in it is lost.
    ''' </summary>
    <DebuggerStepThrough>
    Public Function LoByte(ByVal value As Long) As Byte
        Me.Long0 = value
        Return Me.Byte0
    End Function
    ''' <summary>
    ''' HiByte and HiWord return bits 8..15 and 16..31 of value, not the top of the Long. Example:
    ''' HiWord(&amp;H12345678) is &amp;H1234.
    ''' </summary>
    <DebuggerStepThrough>
    Public Function HiByte(ByVal value As Long) As Byte
        Me.Long0 = value
        Return Me.Byte1
    End Function
    <DebuggerStepThrough>
    Public Function LoWord(ByVal value As Long) As Short
        Me.Long0 = value
        Return Me.Short0
    End Function
    <DebuggerStepThrough>
    Public Function HiWord(ByVal value As Long) As Short
        Me.Long0 = value
        Return Me.Short1
    End Function
    <DebuggerStepThrough>
    Public Function LoInt32(ByVal value As Long) As Integer
        Me.Long0 = value
        Return Me.Integer0
    End Function
    <DebuggerStepThrough>
    Public Function HiInt32(ByVal value As Long) As Integer
        Me.Long0 = value
        Return Me.Integer1
    End Function
    <DebuggerStepThrough>
    Public Function MakeShort(ByVal loByte As Byte, ByVal hiByte As Byte) As Short
        Me.Byte0 = loByte
        Me.Byte1 = hiByte
        Return Me.Short0
    End Function

    <DebuggerStepThrough>
    Public Function MakeInt32(ByVal loWord As Short, ByVal hiWord As Short) As Integer
        Me.Short0 = loWord
        Me.Short1 = hiWord
        Return Me.Integer0
    End Function
    <DebuggerStepThrough>
    Public Function MakeLong(ByVal loInt32 As Integer, ByVal hiInt32 As Integer) As Long
        Me.Integer0 = loInt32
        Me.Integer1 = hiInt32
        Return Me.Long0
    End Function

    <DebuggerStepThrough>
    Public Function ExtractByte2(ByVal value As Long) As Byte
        Me.Long0 = value
        Return Me.Byte2
    End Function
    <DebuggerStepThrough>
    Public Function ExtractByte3(ByVal value As Long) As Byte
        Me.Long0 = value
        Return Me.Byte3
    End Function
End Structure
End Namespace

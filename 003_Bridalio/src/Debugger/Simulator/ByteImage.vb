Imports System.Text

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' A block of bytes indexed by absolute address, from the lower to the upper bound given at
    ''' construction (both inclusive).
    ''' </summary>
    Public Class ByteImage
        Implements IByteMemory
        Implements ICloneable

        Protected m_Data() As Byte
        Private ReadOnly m_Lower As Integer

        Public Sub New(ByVal lowerBound As Integer, ByVal upperBound As Integer)
            m_Lower = lowerBound
            ReDim m_Data(upperBound - lowerBound)
        End Sub

        Default Public Property Item(ByVal address As Integer) As Byte Implements IByteMemory.Item
            Get
                Return m_Data(address - m_Lower)
            End Get
            Set(ByVal value As Byte)
                m_Data(address - m_Lower) = value
            End Set
        End Property

        Public ReadOnly Property LowerBound() As Integer
            Get
                Return m_Lower
            End Get
        End Property

        Public ReadOnly Property Length() As Integer
            Get
                Return m_Data.Length
            End Get
        End Property

        ''' <summary>
        ''' Clears every byte.
        ''' </summary>
        Public Overridable Sub Reset()
            Array.Clear(m_Data, 0, m_Data.Length)
        End Sub

        ''' <summary>
        ''' Copies count bytes starting at the absolute address sourceAddress into destination.
        ''' </summary>
        Public Sub CopyTo(ByVal sourceAddress As Integer, ByVal destination() As Byte, ByVal destinationIndex As Integer, ByVal count As Integer)
            Array.Copy(m_Data, sourceAddress - m_Lower, destination, destinationIndex, count)
        End Sub

        ''' <summary>
        ''' Copies count bytes of source, from sourceIndex on, to the absolute address destinationAddress.
        ''' </summary>
        Public Sub CopyFrom(ByVal source() As Byte, ByVal sourceIndex As Integer, ByVal destinationAddress As Integer, ByVal count As Integer)
            Array.Copy(source, sourceIndex, m_Data, destinationAddress - m_Lower, count)
        End Sub

        Public Overridable Function Clone() As Object Implements ICloneable.Clone
            Dim result As ByteImage = DirectCast(MemberwiseClone(), ByteImage)
            result.m_Data = DirectCast(m_Data.Clone(), Byte())
            Return result
        End Function

        ''' <summary>
        ''' Lists the image as lines of bytesPerLine hex bytes, each led by its 4-digit address.
        ''' </summary>
        Public Function DumpToString(ByVal bytesPerLine As Integer) As String
            Dim sb As New StringBuilder()
            For offset As Integer = 0 To m_Data.Length - 1 Step bytesPerLine
                sb.AppendLine((offset + m_Lower).ToString("X4") & "-> " & BitConverter.ToString(m_Data, offset, Math.Min(bytesPerLine, m_Data.Length - offset)))
            Next
            Return sb.ToString()
        End Function

    End Class

    ''' <summary>
    ''' The 64 KiB code memory and the program counter.
    ''' </summary>
    Public Class ProgramSegment
        Inherits ByteImage

        Private m_Programcounter As Integer

        Public Sub New()
            MyBase.New(0, 65535)
        End Sub

        Public Property Programcounter() As Integer
            Get
                Return m_Programcounter
            End Get
            Set(ByVal value As Integer)
                m_Programcounter = value
            End Set
        End Property

        Public Overrides Sub Reset()
            MyBase.Reset()
            m_Programcounter = 0
        End Sub

    End Class

End Namespace

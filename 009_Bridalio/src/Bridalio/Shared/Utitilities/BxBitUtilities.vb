Imports Bridalio.Shared.BxTypes

Namespace Bridalio.Shared.Utitilities

  ''' <summary>
  ''' This class allows you to perform bit manipulations
  ''' </summary>
  Public Class BxBitUtilities

#Region "Bit Numbers"

    Public Shared Function BitNumberRoundToByteSize(ByVal Number As Integer) As Integer
      Dim Helper As Integer
      Helper = Number Mod 8
      ' Rounds up to a multiple of 8: 13 gives 16, and 16 stays 16.
      If Helper = 0 Then Return Number Else Return Number + (8 - Helper)
    End Function

    ''' <summary>
    ''' Reverses Bit Order of 1 byte variable
    ''' </summary>
    ''' <param name="aByte"></param>
    ''' <returns></returns>
    Public Shared Function ReverseBitsOfByte(ByVal aByte As Byte) As Byte
      ' Mirrors the bit order: &H01 gives &H80 and &H0D gives &HB0. The sum never exceeds a byte
      ' because the low bit is 0 after each shift.
      Dim resByte As Byte
      For i As Integer = 0 To 7
        resByte <<= 1
        resByte += aByte And 1
        aByte >>= 1
      Next
      Return resByte
    End Function

#End Region

#Region "BitMovers"

    ''' <summary>
    ''' Sets target bit to 1 or 0 according to the source bit value
    ''' </summary>
    ''' <param name="SourceByte"></param>
    ''' <param name="SourceBitNumber"></param>
    ''' <param name="TargetByte"></param>
    ''' <param name="TargetBitNumber"></param>
    Public Shared Sub BitMover(ByVal SourceByte As Byte, ByVal SourceBitNumber As Integer, ByRef TargetByte As Byte, ByVal TargetBitNumber As Integer)
      'check ranges
      If TargetBitNumber < 0 Or TargetBitNumber > 7 Then Throw New ArgumentException("BitMover: TargetBitNumber invalid!")
      ' Bit n has value 2^n, so only 0–7 fit in a byte.
      If SourceBitNumber < 0 Or SourceBitNumber > 7 Then Throw New ArgumentException("BitMover: SourceBitNumber invalid!")
      'retreive specific bit value
      If (SourceByte And CInt(Math.Pow(2, SourceBitNumber))) <> 0 Then
        'set to one on target
        TargetByte = TargetByte Or CByte(Math.Pow(2, TargetBitNumber))
      Else
        'set to zero on target
        TargetByte = TargetByte And Not CByte(Math.Pow(2, TargetBitNumber))
      End If

    End Sub

    ''' <summary>
    ''' BitNumber is not range-checked. Above 7 the Or result exceeds a byte, and the Byte return
    ''' throws OverflowException.
    ''' </summary>
    Public Shared Function SetBit(ByVal DataByte As Byte, ByVal BitNumber As Integer, ByVal BitValue As Integer) As Byte
      If BitValue = 0 Then
        Return DataByte And Not CInt(Math.Pow(2, BitNumber))
      Else
        Return DataByte Or CInt(Math.Pow(2, BitNumber))
      End If
    End Function

    Public Shared Function GetBit(ByVal data As Byte, ByVal bitindex As Integer) As Boolean
      Dim datam As Integer

      'Max Shift 7
      If bitindex Then data >>= bitindex And 7
      datam = data And 1

      Return datam <> 0
    End Function

#End Region

  End Class

End Namespace

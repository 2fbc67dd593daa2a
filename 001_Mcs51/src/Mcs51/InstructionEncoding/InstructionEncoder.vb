Option Strict On
Option Explicit On
Option Infer Off
Imports Bridalio.MCS51.Assembler

Namespace Mcs51.InstructionEncoding
''' <summary>
''' Holds only Shared encoders. The private constructor prevents instances.
''' </summary>
Partial Friend NotInheritable Class InstructionEncoder

  Private Sub New()
  End Sub

#Region " MOV Befehle "
  REM -----------------------------------------------------------------------------------------------------------------------
  REM   MOV - Move data
  REM -----------------------------------------------------------------------------------------------------------------------

  Public Shared Sub EncodeMoveToAccumulator(ByVal e As Bridalio.MCS51.Assembler.CodeSegment, ByVal m As App.Assembler.OperandModels.OperandPair)

    If e Is Nothing Then Throw New ArgumentNullException("e")
    If m Is Nothing Then Throw New ArgumentNullException("m")

    With m.SecondOperand()

      Select Case .Typ

        Case ExpressionType.Constant, ExpressionType.Accu _
           , ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3 _
           , ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7 _
           , ExpressionType.DATA, ExpressionType.SETValue
          ' All of these are encoded as a direct address. Only the low 8 bits are kept, e.g. 1234h
          ' becomes 34h.
          e.LoadContent(&HE5, CByte(.Value And &HFF))

        Case ExpressionType.AtR0, ExpressionType.AtR1
          ' Relies on AtR1 directly following AtR0 in ExpressionType, giving E6h or E7h.
          e.LoadContent(CByte(&HE6 + (.Typ - ExpressionType.AtR0)))

        Case ExpressionType.Bool
          If .Value = 0 Then
            ' CLR A needs one byte. Any nonzero Bool loads 0FFh.
            e.LoadContent(&HE4)
          Else
            e.LoadContent(&H74, &HFF)
          End If

        Case ExpressionType.BIT, ExpressionType.Carry
          Throw New ArgumentException(strNoBitsAllowed)

        Case ExpressionType.ConstantData
          e.LoadContent(&H74, CByte(.Value And &HFF))

        Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3 _
           , ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
          ' Relies on R0..R7 being consecutive in ExpressionType, e.g. R3 gives 0EBh.
          e.LoadContent(CByte(&HE8 + (.Typ - ExpressionType.R0)))

        Case ExpressionType.StrLiteral
          Throw New ArgumentException(strNoStringAllowed)

        Case ExpressionType.UnknownIdentifier
          Throw New ArgumentException(strNoIdentifierAllowed)

        Case ExpressionType.IDATA
          ' There is no MOV A,@address, so A and R0 are swapped and PUSH ACC saves R0. R0 then
          ' points at the address, and XCH/POP/XCH leaves the byte in A with R0 restored. One
          ' stack byte is used.
          e.LoadContent( _
            &HC8, &HC0, &HE0, &H78, CByte(.Value And &HFF) _
          , &HE6, &HC8, &HD0, &HE0, &HC8 _
          )

        Case ExpressionType.LABEL
          Throw New ArgumentException(strImmideateRequired)

        Case ExpressionType.XDATA
          Dim address As New BranchEncoding
          address.SetAddress(.Value)
          ' MOV DPTR,#data16 takes the high byte first. DPTR is overwritten.
          e.LoadContent(&H90, address.HighByte(), address.LowByte(), &HE0)

        Case Else
          Throw New ArgumentException(strGenericArgumentException)
      End Select

    End With

  End Sub


  Public Shared Sub EncodeMoveFromAccumulator(ByVal e As Bridalio.MCS51.Assembler.CodeSegment, ByVal m As App.Assembler.OperandModels.OperandPair)

    If e Is Nothing Then Throw New ArgumentNullException("e")
    If m Is Nothing Then Throw New ArgumentNullException("m")

    ' Destination direct address, low byte only.
    Dim zI As Byte = CByte(m.FirstOperand().Value And &HFF)

    With m.SecondOperand()

      Select Case .Typ

        Case ExpressionType.Accu
          e.LoadContent(&HF5, zI)

        Case ExpressionType.Constant, ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3 _
           , ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7 _
           , ExpressionType.DATA, ExpressionType.SETValue
          ' MOV direct,direct encodes the source address before the destination.
          e.LoadContent(&H85, CByte(.Value And &HFF), zI)

        Case ExpressionType.AtR0, ExpressionType.AtR1
          e.LoadContent(CByte(&H86 + (.Typ - ExpressionType.AtR0)), zI)

        Case ExpressionType.Bool
          If .Value = 0 Then
            e.LoadContent(&H75, zI, &H0)
          Else
            e.LoadContent(&H75, zI, &HFF)
          End If

        Case ExpressionType.BIT, ExpressionType.Carry
          Throw New ArgumentException(strNoBitsAllowed)

        Case ExpressionType.ConstantData
          e.LoadContent(&H75, zI, CByte(.Value And &HFF))

        Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3 _
           , ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
          e.LoadContent(CByte(&H88 + (.Typ - ExpressionType.R0)), zI)

        Case ExpressionType.StrLiteral
          Throw New ArgumentException(strNoStringAllowed)

        Case ExpressionType.UnknownIdentifier
          Throw New ArgumentException(strImmideateRequired)

        Case ExpressionType.IDATA
          ' A is pushed and R0 parked in A while R0 holds the address. MOV direct,@R0 copies the
          ' byte, then R0 and A are restored.
          e.LoadContent(&HC0, &HE0, &HC8, &H78, CByte(.Value And &HFF), &H86, zI, &HC8, &HD0, &HE0)

        Case ExpressionType.XDATA
          Dim address As New BranchEncoding
          address.SetAddress(.Value)
          ' XCH A,direct around MOVX keeps A unchanged and leaves the external byte in the
          ' destination. DPTR is overwritten.
          e.LoadContent(&HC5, zI, &H90, address.HighByte(), address.LowByte(), &HE0, &HC5, zI)

        Case Else : Throw New ArgumentException(strGenericArgumentException)

      End Select

    End With

  End Sub

  Public Shared Sub EncodeMoveToRegister(ByVal e As Bridalio.MCS51.Assembler.CodeSegment, ByVal m As App.Assembler.OperandModels.OperandPair)

    If e Is Nothing Then Throw New ArgumentNullException("e")
    If m Is Nothing Then Throw New ArgumentNullException("m")

    ' Assumes the first operand is R0..R7, giving 0..7, e.g. R3 makes MOV R3,A 0FBh.
    Dim bR As Integer = m.FirstOperand().Typ - ExpressionType.R0

    With m.SecondOperand()

      Select Case .Typ

        Case ExpressionType.Accu
          e.LoadContent(CByte(&HF8 + bR))

        Case ExpressionType.Constant, ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3 _
           , ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7 _
           , ExpressionType.DATA, ExpressionType.SETValue
          e.LoadContent(CByte(&HA8 + bR), CByte(.Value And &HFF))

        Case ExpressionType.AtR0, ExpressionType.AtR1
          Dim exchangeIndirect As Byte = CByte(&HC6 + (.Typ - ExpressionType.AtR0))
          ' XCH A,@Ri, MOV Rn,A, XCH A,@Ri copies the byte into Rn and restores both A and the
          ' memory cell.
          If bR = .Typ - ExpressionType.AtR0 Then
            ' The pointer register is also the destination, so A is saved on the stack instead.
            e.LoadContent(&HC0, &HE0, CByte(&HE6 + bR), CByte(&HF8 + bR), &HD0, &HE0)
          Else
            e.LoadContent(exchangeIndirect, CByte(&HF8 + bR), exchangeIndirect)
          End If

        Case ExpressionType.Bool
          If .Value = 0 Then
            e.LoadContent(CByte(&H78 + bR), &H0)
          Else
            e.LoadContent(CByte(&H78 + bR), &HFF)
          End If

        Case ExpressionType.BIT, ExpressionType.Carry
          Throw New ArgumentException(strNoBitsAllowed)

        Case ExpressionType.ConstantData
          e.LoadContent(CByte(&H78 + bR), CByte(.Value And &HFF))


        Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3 _
           , ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
          Dim exchangeRegister As Byte = CByte(&HC8 + (.Typ - ExpressionType.R0))
          ' Same swap pattern through Rm, so A ends unchanged.
          e.LoadContent(exchangeRegister, CByte(&HF8 + bR), exchangeRegister)

        Case ExpressionType.StrLiteral
          Throw New ArgumentException(strNoStringAllowed)

        Case ExpressionType.UnknownIdentifier
          Throw New ArgumentException(strNoIdentifierAllowed)

        Case ExpressionType.IDATA
          Select Case bR
            ' R0 and R1 can point indirectly themselves, so only A needs saving.
            Case 0 : e.LoadContent(&HC0, &HE0, &H78, CByte(.Value And &HFF), &HE6, &HC8, &HD0, &HE0)
            Case 1 : e.LoadContent(&HC0, &HE0, &H79, CByte(.Value And &HFF), &HE7, &HC9, &HD0, &HE0)
            ' R2..R7 have no indirect form, so R0 is swapped into Rn via A, R0 gets the address,
            ' the byte is swapped into Rn, then R0 and A are restored. One stack byte is used.
            Case Else : e.LoadContent(&HC0, &HE0, &HC8, CByte(&HC8 + bR), &H78, CByte(.Value And &HFF), &HE6, CByte(&HC8 + bR), &HC8, &HD0, &HE0)
          End Select


        Case ExpressionType.XDATA
          Dim address As New BranchEncoding
          address.SetAddress(.Value)
          ' Rn holds A during the MOVX, and the second XCH puts the byte in Rn and A back.
          e.LoadContent(CByte(&HC8 + bR), &H90, address.HighByte(), address.LowByte(), &HE0, CByte(&HC8 + bR))

        Case Else
          Throw New ArgumentException(strGenericArgumentException)
      End Select

    End With

  End Sub

#End Region

End Class
End Namespace

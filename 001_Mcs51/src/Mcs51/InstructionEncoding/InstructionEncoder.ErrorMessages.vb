Option Strict On
Option Explicit On

Namespace Mcs51.InstructionEncoding
Partial Friend NotInheritable Class InstructionEncoder

  ' Messages of the ArgumentExceptions thrown for operands a MOV form does not take.
  Private Const strNoBitsAllowed As String = "No bit operand allowed."
  Private Const strNoStringAllowed As String = "No string operand allowed."
  Private Const strNoIdentifierAllowed As String = "No unknown identifier allowed."
  Private Const strImmideateRequired As String = "Immediate operand required."
  Private Const strGenericArgumentException As String = "Operand not allowed."

End Class
End Namespace

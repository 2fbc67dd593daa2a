Namespace Bridalio.MCS51.Assembler
''' <summary>
''' Typ is fixed at construction; only Value can be rewritten later.
''' </summary>
Public Class BxPreprocessorExpressionToken

Public Sub New(aTyp as PretokenType, aValue as String)

	Typ = aTyp
	Value = aValue

End Sub

Public ReadOnly Property Typ as PretokenType

Public Property Value as String

End Class
End Namespace

Imports System.Collections.Generic
Imports Bridalio.Parser

Namespace Bridalio.MCS51.Assembler
	''' <summary>
	''' Output like Symboltable, Codesegment, ...
	''' </summary>
	Public Class MCS51AssemblerOutput
		Implements IBuildOutput

		''' <summary>
		''' Shared placeholder result. It has no code segment, symbols or debug info, so its debug
		''' symbol table stays empty; its error list is empty, so Success reports True.
		''' </summary>
		Public Shared Empty As MCS51AssemblerOutput = New MCS51AssemblerOutput(Nothing, Nothing, Nothing, New BxAssemblerErrorList, String.Empty, New Dictionary(Of Integer, Integer), Nothing)

		Private _Source As String

		''' <summary>
		''' Access to the parser output. This is needed for static analysis of the source code.
		''' </summary>
		''' <value>The parse output.</value>
		Public ReadOnly Property ParseOutput As ParserOutput

		''' <inheritdoc />
		Public Property ListFile As String

		''' <inheritdoc />
		Public Property SystemName As String

		Public ReadOnly Property CustomCycleTimes As Dictionary(Of Integer, Integer) Implements IBuildOutput.CustomCycleTimes

		''' <summary>
		''' The content of the source file. This is intresting if the source is modified during the build process. So you have the content without losing the linenumbers because of the removed comments.
		''' </summary>
		''' <value>The source.</value>
		Public ReadOnly Property Source As String
			<System.Diagnostics.DebuggerStepThrough>
			Get
				Return _Source
			End Get
		End Property

		<CLSCompliant(False)>
		Public ReadOnly Property ErrorList As BxAssemblerErrorList

		Public ReadOnly Property DebugLineSymbol As DebugInfoCollection Implements IBuildOutput.DebugLineSymbol

		Public ReadOnly Property Symboltable As Hashtable

		Public ReadOnly Property DebugSymbols As DebugSymbolLookupTable Implements IBuildOutput.DebugSymbols

		Public ReadOnly Property CodeSegment As CodeSegment Implements IBuildOutput.CodeSegment

		Public ReadOnly Property Success As Boolean Implements IBuildOutput.Success
			Get
				' Without an error list the build counts as failed.
				If ErrorList Is Nothing Then
					Return False
				End If
				Success = True
				' Only SyntaxError entries fail the build; every other error type still leaves
				' Success True.
				For i As Integer = 0 To ErrorList.Count - 1
					If ErrorList.Item(i).ErrorTyp = BxAssemblerErrorType.SyntaxError Then
						Success = False
						Exit Property
					End If
				Next
			End Get
		End Property

		''' <summary>
		''' Rebuilds DebugSymbols from the symbol table. Nothing is added, not even the built-in
		''' registers, when the symbol table is Nothing.
		''' </summary>
		Private Sub CreateDebugSymbolLiteral()
			DebugSymbols.Clear()

			If Symboltable IsNot Nothing Then
				For Each lEntry As DictionaryEntry In Symboltable
					' Entries whose key is not a String or whose value is not an ExpressionValue
					' are skipped. Types matched by none of the branches below are skipped too.
					If lEntry.Key IsNot Nothing AndAlso TypeOf (lEntry.Key) Is String AndAlso Not lEntry.Value Is Nothing AndAlso TypeOf (lEntry.Value) Is ExpressionValue Then
						Dim lExpressionValue As ExpressionValue = (CType(lEntry.Value, ExpressionValue))
						Dim lRegister As Register
						If lExpressionValue.Typ = ExpressionType.BIT Then
							DebugSymbols.Add(CStr(lEntry.Key), New MemorySymbol(CStr(lEntry.Key), MemorySegment.Bit, lExpressionValue.Value))
						ElseIf lExpressionValue.Typ = ExpressionType.DATA Then
							DebugSymbols.Add(CStr(lEntry.Key), New MemorySymbol(CStr(lEntry.Key), MemorySegment.Data, lExpressionValue.Value))
						ElseIf lExpressionValue.Typ = ExpressionType.IDATA Then
							DebugSymbols.Add(CStr(lEntry.Key), New MemorySymbol(CStr(lEntry.Key), MemorySegment.IData, lExpressionValue.Value))
						ElseIf lExpressionValue.Typ = ExpressionType.XDATA Then
							DebugSymbols.Add(CStr(lEntry.Key), New MemorySymbol(CStr(lEntry.Key), MemorySegment.XData, lExpressionValue.Value))
						ElseIf lExpressionValue.Typ = ExpressionType.Constant Then
							DebugSymbols.Add(CStr(lEntry.Key), New ConstantSymbol(CStr(lEntry.Key), lExpressionValue.Value))
						ElseIf lExpressionValue.Typ = ExpressionType.ConstantData Then
							DebugSymbols.Add(CStr(lEntry.Key), New ConstantSymbol(CStr(lEntry.Key), lExpressionValue.Value))
						ElseIf lExpressionValue.Typ >= ExpressionType.R0 AndAlso lExpressionValue.Typ <= ExpressionType.R7 Then
							' The register number comes from the enum offset. This only holds
							' while each ExpressionType R member is exactly 4 above the matching
							' Register member.
							lRegister = CType(lExpressionValue.Typ - ExpressionType.R0, Register)
							DebugSymbols.Add(CStr(lEntry.Key), New RegisterSymbol(CStr(lEntry.Key), lRegister))
						End If
					End If
				Next

				DebugSymbols.Add("A", New MemorySymbol("Accu", MemorySegment.Data, &HE0))
				DebugSymbols.Add("CY", New MemorySymbol("Carry", MemorySegment.Bit, &HD7))

				DebugSymbols.Add("R0", New RegisterSymbol("R0", Register.R0))
				DebugSymbols.Add("R1", New RegisterSymbol("R1", Register.R1))
				DebugSymbols.Add("R2", New RegisterSymbol("R2", Register.R2))
				DebugSymbols.Add("R3", New RegisterSymbol("R3", Register.R3))
				DebugSymbols.Add("R4", New RegisterSymbol("R4", Register.R4))
				DebugSymbols.Add("R5", New RegisterSymbol("R5", Register.R5))
				DebugSymbols.Add("R6", New RegisterSymbol("R6", Register.R6))
				DebugSymbols.Add("R7", New RegisterSymbol("R7", Register.R7))
				DebugSymbols.Add("DPTR", New DPTRSymbol)
			End If
		End Sub

		<CLSCompliant(False)>
		Public Sub New(aCodesegment As CodeSegment, aSymbollist As Hashtable, aDebuginfo As DebugInfoCollection, aErrorList As BxAssemblerErrorList, source As String, overwrittenCycleTimes As Dictionary(Of Integer, Integer), theParserOutput As ParserOutput)
			' The lookup table and the symbol table must both be set before
			' CreateDebugSymbolLiteral runs, because it reads both.
			_DebugSymbols = New DebugSymbolLookupTable
			' Cycle times are required; Empty passes an empty dictionary instead.
			If overwrittenCycleTimes Is Nothing Then Throw New ArgumentNullException("OverwrittenCycleTimes")
			_SystemName = SystemName
			_CodeSegment = aCodesegment
			_Symboltable = aSymbollist
			_DebugLineSymbol = aDebuginfo
			_ErrorList = aErrorList
			CreateDebugSymbolLiteral()
			_Source = source
			_ParseOutput = theParserOutput
			_CustomCycleTimes = overwrittenCycleTimes
		End Sub

	End Class
End Namespace

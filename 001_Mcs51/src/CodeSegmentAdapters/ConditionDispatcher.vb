Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports Mcs51.Emitters
Imports Mcs51Comparison


Namespace CodeSegmentAdapters
  Friend Class ConditionDispatcher
    Implements IResolver

    Private _conditionGenerator As ConditionGenerator

    Public Sub New(ByVal segment As CodeSegment)
      _conditionGenerator = New ConditionGenerator(segment)
    End Sub

    ''' <summary>
    ''' Each call gets an instruction that matches this condition and lets it resolve the same
    ''' condition.
    ''' </summary>
    Public Function Resolve(ByVal condition As CompareCondition) As BranchFixups.BranchFixup Implements IResolver.Resolve
      Dim itsInstruction As IResolver = _conditionGenerator.CreateComparison(condition)
      Return itsInstruction.Resolve(condition)
    End Function
  End Class
End Namespace

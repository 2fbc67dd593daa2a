Option Strict On
Option Explicit On
Option Infer Off
Public Class BxCsCombinate
  Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
    ' Token 0 is the target variable, and the operator at token 1 starts the ALU compile.
    CsDs.TokenConsumed = BxCsALU.Compile(CsDs, 1, CsDs.GetVariable(CsDs.Token(0)))
    CsDs.TokenCompiled = True
  End Sub
End Class

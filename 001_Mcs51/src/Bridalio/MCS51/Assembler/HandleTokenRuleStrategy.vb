Option Explicit On
Option Strict On

Imports Bridalio.Parser

Namespace Bridalio.MCS51.Assembler
''' <summary>
''' Base for handlers that each translate one parsed grammar token.
''' </summary>
Public MustInherit Class HandleTokenRuleStrategy
    Public MustOverride Sub HandleToken(ByVal aToken As Token)
End Class
End Namespace

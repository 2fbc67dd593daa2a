Imports System.Text.RegularExpressions
Imports ActiproSoftware.SyntaxEditor

Namespace Bridalio.Progstudio
    Public Class BxSourceEditorSemanticAsmParser

        Inherits SemanticDefaultParser

        #Region " Automatic Outlining "

            ''' <summary>
            ''' Indicates what type of automatic outlining support is provided by this parser.
            ''' </summary>
            Public Overrides ReadOnly Property AutomaticOutliningSupportType() As AutomaticOutliningSupportType
                Get
                    Return CType(0, ActiproSoftware.SyntaxEditor.AutomaticOutliningSupportType)
                End Get
            End Property

            ''' <summary>
            ''' Gets the automatic outlining action to perform for the specified token's context.
            ''' </summary>
            Public Overrides Sub GetTokenOutliningAction(ByVal tokenStream As TokenStream, ByRef outliningKey As String, ByRef tokenAction As OutliningNodeAction)
                ' Peek reads the current token without advancing the stream.
                Dim token As Token = tokenStream.Peek
                ' Process current token
                Select Case token.Key
                    Case "Label"
                        outliningKey = My.Resources.Resources.SourceEditorLABELOutLineNodeKey
                        tokenAction = OutliningNodeAction.Start
                    Case "LabelEnd"
                        outliningKey = My.Resources.Resources.SourceEditorLABELOutLineNodeKey
                        tokenAction = OutliningNodeAction.End
                    Case "ProcedureBegin"
                        outliningKey = My.Resources.Resources.SourceEditorPROCOutLineNodeKey
                        tokenAction = OutliningNodeAction.Start
                    Case "ProcedureEnd"
                        outliningKey = My.Resources.Resources.SourceEditorPROCOutLineNodeKey
                        tokenAction = OutliningNodeAction.End
                    Case "Dataseg"
                        outliningKey = My.Resources.Resources.SourceEditorDSEGOutLineNodeKey
                        tokenAction = OutliningNodeAction.Start
                    Case "SegEnd"
                        outliningKey = My.Resources.Resources.SourceEditorDSEGOutLineNodeKey
                        tokenAction = OutliningNodeAction.End

                End Select

            End Sub

            ''' <summary>
            ''' Occurs after the document is parsed.
            ''' </summary>
            Public Overrides Sub PostParse(ByVal document As Document, ByVal modification As DocumentModification)
                ' Data segment nodes are collapsed only for modifications that carry flag value
                ' 64. Other edits keep the folding the user chose.
                If modification.HasFlag(CType(64, DocumentModificationFlags)) Then
                    document.Outlining.RootNode.CollapseDescendants(My.Resources.Resources.SourceEditorDSEGOutLineNodeKey)
                End If
            End Sub

            ''' <summary>
            ''' Sets the collapsed text for an outlining node.
            ''' </summary>
            ''' <param name="node">The <see cref="OutliningNode"/> to process.</param>
            Public Overrides Sub SetOutliningNodeCollapsedText(ByVal node As OutliningNode)
                Dim index As Integer
                Dim token As String
                With node.Document.Tokens
                    ' Finds the token at the node start. The node is expected to begin exactly on
                    ' a token.
                    index = .IndexOf(node.StartOffset)
                    token = .Item(index).Key
                End With
                Select Case (token)
                    Case "ProcedureBegin"
                        ' Extract ENTRY address
                        Dim rx As Regex = New Regex("\s*(?<Text>#!ObjAttr.Entry.Address\((?<Param>[\d]+)\))", RegexOptions.Compiled)
                        Dim m As Match = rx.Match(node.Text)
                        ' Used when no entry address is found. Nodes that are not procedures keep
                        ' the default collapsed text.
                        Dim text As String = "Proc"

                        If ((m.Success)) Then
                            text = m.Value
                        End If

                        node.CollapsedText = text
                End Select
            End Sub

        #End Region

    End Class
End Namespace

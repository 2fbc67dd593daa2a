Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Bridalio.Windows.Forms
Imports Xunit

' Snippet statements (else-if chains, continue in a loop, what cannot be encoded) and the test bench's Delete button.
<Collection("Programmer")>
Public Class SnippetStatementTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Simulator.Disconnect()
    End Sub

    Private Shared Function Compiled(code As String) As BxCodeSnippetDataSet
        Dim csDs As New BxCodeSnippetDataSet
        Assert.True(csDs.Compile(code), csDs.CompilerError.ToString() & " in line " & csDs.ErrorLine)
        Return csDs
    End Function

    <Theory>
    <InlineData("if (i == 0) Store 10; else if (i == 1) Store 11; else Store 12;")>
    <InlineData("if (i == 0) Store 10; else if (i == 1) Store 11; else if (1 == 1) Store 12; else if (i == 5) Store 98; else Store 99;")>
    Public Sub ElseIfAndElseFollowSingleStatementBodies(chain As String)
        Dim programmer = Simulator.Connect(Nothing)
        Dim csDs = Compiled("int i;" & vbLf & "for (i = 0; i != 3; i++) {" & vbLf & chain & vbLf & "}")

        Assert.Equal({10L, 11L, 12L}, programmer.RunCodeSnippet(csDs).ToArray())
    End Sub

    <Fact>
    Public Sub ContinueInADoLoopCountsOn()
        Dim programmer = Simulator.Connect(Nothing)
        Dim csDs = Compiled(
            "AddressPins = 0;" & vbLf &
            "AddressICJANE = 3;" & vbLf &
            "do {" & vbLf &
            "  Store AddressPins;" & vbLf &
            "  continue;" & vbLf &
            "} while(++AddressPins != AddressICJANE);")

        Assert.Equal({0L, 1L, 2L}, programmer.RunCodeSnippet(csDs).ToArray())
    End Sub

    <Theory>
    <InlineData("int a, b; a = -b;", BxCsCompilerErrors.SyntaxError)>
    <InlineData("wait 10ms + 5;", BxCsCompilerErrors.WrongParameterValue)>
    Public Sub WhatCannotBeEncodedIsACompilerError(code As String, expected As BxCsCompilerErrors)
        Dim csDs As New BxCodeSnippetDataSet

        Assert.False(csDs.Compile(code))

        Assert.Equal(expected, csDs.CompilerError)
    End Sub

    <Fact>
    Public Sub DeleteWithNoStepSelectedKeepsTheSteps()
        Using host As New Form With {.ClientSize = New System.Drawing.Size(560, 840)}
            Dim gui As New BxHardwareTestGui With {.Dock = DockStyle.Fill}
            Dim inner = Function(name As String) GetType(BxHardwareTestGui).GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(gui)
            host.Controls.Add(gui)
            host.Show()
            Dim types = CType(inner("cboTestProgrammerType"), ComboBox)
            types.SelectedIndex = types.Items.Cast(Of Object).ToList().FindIndex(Function(t) t.ToString().StartsWith("BX48"))
            CType(inner("AddStepButton"), BxToolStripButton).PerformClick()
            Dim steps = CType(inner("lstTestSteps"), ListBox)
            steps.ClearSelected()

            CType(inner("DeleteButton"), BxToolStripButton).PerformClick()

            Assert.Equal(1, steps.Items.Count)
        End Using
    End Sub

End Class

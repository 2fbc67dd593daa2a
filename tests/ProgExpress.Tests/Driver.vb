Imports System.IO
Imports System.Reflection
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Software
Imports Xunit

' The tests make windows; WinForms under Mono wants them made one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Reaches the main window's private parts and drives its dialogs.</summary>
Friend Module Driver

    Private Const AnyMember As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>The value of a field or property, private ones included.</summary>
    Friend Function Part(owner As Object, name As String) As Object
        Dim t As Type = owner.GetType()
        Do While t IsNot Nothing
            Dim f = t.GetField(name, AnyMember Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return f.GetValue(owner)
            Dim p = t.GetProperty(name, AnyMember Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return p.GetValue(owner)
            t = t.BaseType
        Loop
        Throw New MissingMemberException(owner.GetType().Name, name)
    End Function

    ''' <summary>Calls a method, private ones included.</summary>
    Friend Function Run(owner As Object, name As String, ParamArray args As Object()) As Object
        Return owner.GetType().GetMethod(name, AnyMember).Invoke(owner, args)
    End Function

    ''' <summary>Lets the message loop run until the condition holds or the time is up.</summary>
    Friend Function PumpUntil(condition As Func(Of Boolean), Optional seconds As Integer = 30) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        Do Until condition()
            If Now > until Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' What a test start takes: one simulated BX40 holding an AT89S52, and settings (saved) in
    ''' English, without the update question and with the given additional licences.
    ''' </summary>
    Friend Sub PrepareStart(licences As String())
        System.Environment.SetEnvironmentVariable("BXPROG_SIMULATOR", Path.Combine(RepoRoot, "stubs", "SimulatedProgrammer", "bin", "Debug", "net48", "SimulatedProgrammer.dll"))
        System.Environment.SetEnvironmentVariable("BXPROG_SIMULATOR_DEVICES", "bx40:AT89S52")
        System.Environment.SetEnvironmentVariable("PROGEXPRESS_LICENCE_SERVER", Nothing)
        Settings.Load()
        Settings.ProgExpress.Other.AutomaticSoftwareUpdates = False
        Settings.ProgExpress.Other.UserAlreadyAskedForAutomaticSoftwareUpdates = True
        Settings.ProgExpress.Other.Language = "English_US"
        Settings.ProgExpress.OperatorMode.ActivateOpModeOnStartup = False
        Settings.ProgExpress.AutoLoadAndSave.AutoLoadOption = AutoLoadOption.LastSettings
        Settings.ProgExpress.AdditionalLicences = licences
        Settings.Save()
        StringProvider.Language = LanguageEnum.English_US
        BxConstants.ShowWarnings = False
    End Sub

    ''' <summary>The repository folder (the tests run from tests/ProgExpress.Tests/bin/Debug/net48).</summary>
    Friend ReadOnly Property RepoRoot As String
        Get
            Return Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", ".."))
        End Get
    End Property

    ''' <summary>An Intel hex file with size bytes (42 unless told) from address 0.</summary>
    Friend Function WriteHexFile(Optional size As Integer = 42) As String
        Dim data(size - 1) As Byte
        For i As Integer = 0 To data.Length - 1
            data(i) = CByte((i * 7 + 3) And &HFF)
        Next
        Dim lines As New List(Of String)
        For offset As Integer = 0 To data.Length - 1 Step 16
            Dim count As Integer = Math.Min(16, data.Length - offset)
            Dim rec As New List(Of Byte) From {CByte(count), CByte(offset >> 8), CByte(offset And &HFF), 0}
            For i As Integer = 0 To count - 1
                rec.Add(data(offset + i))
            Next
            Dim sum As Integer = 0
            For Each b In rec
                sum += b
            Next
            rec.Add(CByte((256 - (sum And &HFF)) And &HFF))
            lines.Add(":" & String.Concat(rec.Select(Function(b) b.ToString("X2"))))
        Next
        lines.Add(":00000001FF")
        Dim file As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".hex")
        IO.File.WriteAllLines(file, lines)
        HexData = data
        Return file
    End Function

    Friend HexData As Byte()
End Module

''' <summary>
''' Answers the modal dialogs of the main window while a test waits: each tick looks at the open
''' forms and hands every dialog it finds to Handler (which closes it); a message box that no
''' handler takes is closed with OK and its text kept in Messages.
''' </summary>
Friend Class DialogAnswerer
    Implements IDisposable

    Private WithEvents _timer As New Timer With {.Interval = 100}
    Friend Property Handler As Func(Of Form, Boolean)
    Friend ReadOnly Messages As New List(Of String)

    Friend Sub New()
        _timer.Start()
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs) Handles _timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If Not f.Modal OrElse Not f.Visible Then Continue For
            If Handler IsNot Nothing AndAlso Handler(f) Then Continue For
            If f.GetType().Name = "BxMsgBoxForm" Then
                Messages.Add(String.Join(" ", AllControls(f).OfType(Of Label).Select(Function(l) l.Text)))
                f.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    Friend Shared Function AllControls(c As Control) As IEnumerable(Of Control)
        Dim result As New List(Of Control)
        For Each child As Control In c.Controls
            result.Add(child)
            result.AddRange(AllControls(child))
        Next
        Return result
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
    End Sub
End Class

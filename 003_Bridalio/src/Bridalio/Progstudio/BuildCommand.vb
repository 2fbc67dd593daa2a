Option Explicit On
Imports System.Windows.Forms
Imports Bridalio.Windows.Forms

Imports System.IO
Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Compiler

Imports Bridalio.Monitor
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Software

Namespace Bridalio.Progstudio
''' <summary>
''' Runs a build of the active project system. One instance is shared, created by GetCommand, and it
''' is wired to the build toolbar buttons and to the assembler's completion event.
''' </summary>
Public Class BuildCommand
    Inherits BxAbstractProgStudioCommand


#Region " Members "
    ''' <summary>
    ''' Single shared instance returned by GetCommand.
    ''' </summary>
    Private Shared Shadows m_Instance As BuildCommand

    ''' <summary>
    ''' Set by the forced-build buttons and passed to the C system build. It is cleared after a C
    ''' build uses it.
    ''' </summary>
    Private fForceBuild As Boolean
#End Region

#Region " Constructor "
    Public Shared Shadows Function GetCommand(ByVal progStudio As BxProgStudio) As BuildCommand
        If m_Instance Is Nothing Then
            m_Instance = New BuildCommand(progStudio)
        End If
        Return m_Instance
    End Function
    Private Sub New(ByVal owner As BxProgStudio)
        MyBase.New(owner)
        AddHandler ProgStudio.BtnAssembleActiveSystem.Activate, AddressOf OnExecute
        AddHandler ProgStudio.Projectmanager1.BtnAssembleActiveSystem.Activate, AddressOf OnExecute
        AddHandler ProgStudio.BuildButtonForced.Activate, AddressOf On_BuildButtonForced_activate
        AddHandler ProgStudio.BuildAllToolbarButton.Activate, AddressOf On_BuildButtonForced_activate
        AddHandler ProgStudio.Assembler.AssemblerCompleted, AddressOf OnAssemblerCompleted
    End Sub
#End Region

    Private Sub On_BuildButtonForced_activate(ByVal e As Object, ByVal g As EventArgs)
        ' Set before Execute so the C system build below picks it up.
        Me.fForceBuild = True
        Me.Execute()
    End Sub

    Public Property ForceBuild() As Boolean
        Get
            Return fForceBuild
        End Get
        Set(ByVal value As Boolean)
            fForceBuild = value
        End Set
    End Property

    Private _IsBusy As Boolean


    Public ReadOnly Property IsBusy() As Boolean
        Get
            Return Me._IsBusy
        End Get
    End Property

    ''' <summary>
    ''' Assembler systems leave _IsBusy set on exit. It is cleared only in OnAssemblerCompleted, so
    ''' a second request is ignored until the assembler reports back.
    ''' </summary>
    Public Overrides Sub Execute()
        If IsBusy Then
            Exit Sub
        End If

        Me._IsBusy = True

        BxPsLog.TryWriteLine(My.Resources.BuildRunForAllSystems)

        Dim action As Integer = Bridalio.Software.Settings.ProgStudio.BuildandRun.ActionBeforeBuild
        ' The active-system check only runs when the before-build action succeeds. Either failure
        ' releases the busy flag, because nothing later would clear it.
        If Not (BeforeBuildActions.BeforeBuildActionFactory.Create(action).Execute(ProgStudio) AndAlso ProjectValidation.ActiveSystemCheck.HasActiveSystem(ProgStudio)) Then
            Me._IsBusy = False
            Exit Sub
        End If

        ' Clears any earlier result, so a stale successful output cannot drive file writing or the
        ' post-build action.
        ProgStudio.LastBuildOutput = MCS51AssemblerOutput.Empty
        Dim sys As Systemnode = ProgStudio.Projectmanager1.Project.GetActiveSystem

        If sys.IsCSystem Then
            Try
                ' Both compiler flags must be set. The Keil build runs first, then the C system
                ' build. A mixed SDCC and Keil configuration without BridalioC51 falls into the
                ' SDCC branch, because it is tested before the Keil-only branch.
                If ((sys.Config.UsedCompiler And (BxCompilerType.BridalioC51 Or BxCompilerType.KeilC51)) = (BxCompilerType.BridalioC51 Or BxCompilerType.KeilC51)) Then
                    Dim kc51 As New Build_KeilC51_System(ProgStudio)
                    kc51.Execute()
                    If Not kc51.Success Then
                        ProgStudio.PendingAfterBuildAction = AfterBuildAction.ShowErrors
                        ProgStudio.LastBuildOutput = MCS51AssemblerOutput.Empty
                    End If

                    Dim cc51 As BxAbstractProgStudioCommand = New BuildCSystemCommand(ProgStudio, sys, fForceBuild)
                    cc51.Execute()
                    ' A forced build applies to one run only.
                    fForceBuild = False
                    CodeSystemAfterBuild()
                    Dim postBuild As New ExecutePostBuildActionCommand(ProgStudio)
                    postBuild.Execute()

                ElseIf ((sys.Config.UsedCompiler And BxCompilerType.SDCC) = BxCompilerType.SDCC) Then
                    Dim SDCC As BuildSDCCSystem = BuildSDCCSystem.GetCommand(ProgStudio)
                    SDCC.Execute()
                    If Not SDCC.BuildSuccess Then
                        ProgStudio.PendingAfterBuildAction = AfterBuildAction.ShowErrors
                        ProgStudio.LastBuildOutput = MCS51AssemblerOutput.Empty
                    End If

                ElseIf ((sys.Config.UsedCompiler And BxCompilerType.KeilC51) = BxCompilerType.KeilC51) Then
                    Dim kc51 As New Build_KeilC51_System(ProgStudio)
                    kc51.Execute()
                    If Not kc51.Success Then
                        ProgStudio.PendingAfterBuildAction = AfterBuildAction.ShowErrors
                        ProgStudio.LastBuildOutput = MCS51AssemblerOutput.Empty
                    End If


                ElseIf ((sys.Config.UsedCompiler And BxCompilerType.BridalioC51) = BxCompilerType.BridalioC51) Then
                    Dim cc51 As BxAbstractProgStudioCommand = New BuildCSystemCommand(ProgStudio, sys, fForceBuild)
                    cc51.Execute()
                    fForceBuild = False
                    CodeSystemAfterBuild()
                    Dim postBuild As New ExecutePostBuildActionCommand(ProgStudio)
                    postBuild.Execute()

                End If
            Finally
                ' C builds run before this point, so the busy flag can be released here, even when
                ' a build throws.
                Me._IsBusy = False
            End Try

        Else
            ' Both settings are reset in OnAssemblerCompleted.
            ProgStudio.DocumentsReadonly = True
            ProgStudio.Cursor = Cursors.WaitCursor

            Dim RamRange As BxTypes.BxIntegerSpan = GetCommunityRange()
            'Checks for support of "mov Bit,Bit" Statements
            CodeGenerator.SupportsMovBitBit = Bridalio.Software.Settings.ProgStudio.Assembler.SupportMovBitBit
            Me.ProgStudio.Assembler.Start(sys.GetAssemblerEntryFile, sys.Out.FileSystemPath, RamRange.First, RamRange.Last, sys.Config.CreatePreprozessorOutput)

        End If

        sys.Out.Expand()
    End Sub

    ''' <summary>
    ''' Returns the top eighth of MemorySize, capped at 2048 bytes. With MemorySize 65536 that is
    ''' 63488 to 65536. With 4096 it is 3584 to 4096. The end is never above 0x10000.
    ''' </summary>
    Private Function GetCommunityRange() As BxTypes.BxIntegerSpan
        Dim System As Systemnode = Me.ProgStudio.Projectmanager1.Project.GetActiveSystem()
        Dim cMemLen As Integer
        cMemLen = System.Config.MemorySize \ 8
        If cMemLen > 2048 Then cMemLen = 2048
        Dim start As Integer = System.Config.MemorySize - cMemLen 'This is the start in range of the first segment
        Return New BxTypes.BxIntegerSpan(start, Math.Min(System.Config.MemorySize, &H10000))
    End Function

    ''' <summary>
    ''' Returns True when no file remains at the path. A write-protected file is reported in the
    ''' error list and returns False, so the caller skips writing it. A deleted file is also removed
    ''' from the system's output node.
    ''' </summary>
    Private Function DeleteIfExisting(ByVal nam As String) As Boolean
        Dim x As Systemnode = Me.ProgStudio.Projectmanager1.ActiveSystem

        If File.Exists(nam) Then

            If Not BxFileInfo.IsWriteable(nam, False) Then

                Dim msg = String.Format(Bridalio.Localizer.StringProvider.Strings.Files.Messages.UnableToDeleteFile, nam)
                ProgStudio.WindowErrors.List.AddItem(BxErrorType.Error, msg, "", "", "", x.Name)
            Else

                IO.File.Delete(nam)
                x.Out.RemoveFile(nam)

            End If

        End If
        Return Not File.Exists(nam)
    End Function


    ''' <summary>
    ''' Writes the output files chosen in the options from the last successful build. Nothing is
    ''' written or cleared when there is no output or the build failed.
    ''' </summary>
    Private Sub CodeSystemAfterBuild()

        Dim System As Systemnode = ProgStudio.Projectmanager1.ActiveSystem
        If System Is Nothing Then Exit Sub

        If Not ProgStudio.LastBuildOutput Is Nothing Then
            If ProgStudio.LastBuildOutput.Success = False Then Exit Sub

            Dim sOut As String = System.Out.FileSystemPath
            Dim OutputSegment As CodeSegment = ProgStudio.LastBuildOutput.CodeSegment
            Dim sName As String
            'Create bin file, if selected in options
            If Bridalio.Software.Settings.ProgStudio.Assembler.CreateBinaryOutput Then
                sName = Path.Combine(sOut, My.Resources.MakroNameOfOutputFile & Bridalio.Software.Settings.ProgStudio.Assembler.BinaryExtention)

                If DeleteIfExisting(sName) Then
                    OutputSegment.SaveToFile(sName, HexFileFormat.Binary, 32)
                    'write the data content to the file
                    Dim Memhigh As Integer = System.Config.MemorySize

                    If Bridalio.Software.Settings.ProgStudio.Assembler.SetBinaryOutputToProgramSegementSize = True Then
                        Using fs = New IO.FileStream(sName, FileMode.OpenOrCreate, FileAccess.ReadWrite)
                            ' Pads the image with 0xFF up to MemorySize, or truncates it if it is
                            ' larger. A 3000-byte image with MemorySize 8192 gets 5192 bytes of
                            ' 0xFF appended.
                            If fs.Length <> System.Config.MemorySize Then
                                Dim Len As Integer = fs.Length

                                fs.SetLength(System.Config.MemorySize)
                                'check if we have to write data 0xFFh
                                If Len < fs.Length Then
                                    fs.Seek(Len, SeekOrigin.Begin)
                                    For i As Integer = Len To fs.Length - 1
                                        fs.WriteByte(&HFF)
                                    Next
                                End If
                                fs.Flush()
                                fs.Close()
                            End If
                        End Using
                    End If

                    ProgStudio.Projectmanager1.AddExistingFileWithText(System.Out, sName)
                End If
            End If

            'Create Intelhex file, if selected in options
            If Bridalio.Software.Settings.ProgStudio.Assembler.CreateIntelHexOutput Then
                sName = Path.Combine(sOut, My.Resources.MakroNameOfOutputFile & Bridalio.Software.Settings.ProgStudio.Assembler.IntelHexExtention)
                If DeleteIfExisting(sName) Then
                    OutputSegment.SaveToFile(sName, HexFileFormat.Intel, Bridalio.Software.Settings.ProgStudio.Assembler.IntelHexRecordLength)
                    ProgStudio.Projectmanager1.AddExistingFileWithText(System.Out, sName)
                End If
            End If
            'Create MotorolaSRecord file, if selected in options
            If Bridalio.Software.Settings.ProgStudio.Assembler.CreateMotorolaSRecordOutput Then
                sName = Path.Combine(sOut, My.Resources.MakroNameOfOutputFile & Bridalio.Software.Settings.ProgStudio.Assembler.MotorolaExtention)
                If DeleteIfExisting(sName) Then
                    OutputSegment.SaveToFile(sName, HexFileFormat.Motorola, 32)
                    ProgStudio.Projectmanager1.AddExistingFileWithText(System.Out, sName)
                End If
            End If
            'Create new GlobalLabel-File, if selected in options
            ProgStudio.BxGlobalLabelViewCtrl1.ClearList()
            If Bridalio.Software.Settings.ProgStudio.Assembler.CreateGlobalLabelOutput Then

                Dim Output As MCS51AssemblerOutput = ProgStudio.LastBuildOutput

                If Not Output Is Nothing Then
                    Dim strName As String = Path.Combine(sOut, My.Resources.GlobalLabelsFileName)
                    If DeleteIfExisting(strName) Then
                        Using writer As New StreamWriter(strName, False)
                            ' Name column of 40 and value column of 20. The 60-character dash line
                            ' below matches this width.
                            Dim header As String = LSet(My.Resources.SymbolName, 40) & LSet(My.Resources.SymbolValue, 20)
                            writer.WriteLine(header)
                            writer.WriteLine(New String("-"c, 60))
                            Dim de As DictionaryEntry
                            For Each de In Output.Symboltable
                                Dim ev As ExpressionValue = TryCast(de.Value, ExpressionValue)
                                'Plain Address for own project
                                If Not ev Is Nothing AndAlso ev.Typ = ExpressionType.Address Then
                                    Dim expValueOut As New ExpressionValue(ExpressionType.Address, ev.Value, ev.Text, ev.Token)
                                    Dim name As String = CStr(de.Key)
                                    Dim value As Integer = CInt(ev.Value)
                                    expValueOut.StringLiteral = CStr(de.Key)

                                    'Create a fileinfo
                                    expValueOut.OriginalPosition = Output.ParseOutput.PreOutput.GetFileInfo(ev.LineNumber)


                                    writer.WriteLine(LSet(name, 40) & value.ToString)
                                End If
                            Next
                            writer.Flush()

                            writer.Close()
                        End Using
                        System.Out.AddFileNode(strName)
                    End If
                End If
            End If
            ProgStudio.BxGlobalLabelViewCtrl1.RefreshContentData()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the error window from the assembler list. Returns True when a memory-overwrite
    ''' error was found, which is reported instead as the community memory warning.
    ''' </summary>
    Private Function OnAssemblerBuildError(ByVal errList As BxAssemblerErrorList, ByVal System As String) As Boolean

        Dim HasCommunityWarning As Boolean = False

        If errList Is Nothing Then
            Throw New ArgumentNullException("errList")
        End If
        ProgStudio.WindowErrors.List.Beginupdate()
        ProgStudio.WindowErrors.List.ClearAllEntrys()

        For Each ae As BxAssemblerError In errList
            Dim line As Integer = 0
            If ae.Description = Bridalio.Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.OverwritingMemoryError Then
                ae.Description = Bridalio.Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.CommunityMemoryWarning
                HasCommunityWarning = True
            End If
            Dim ErrorTyp As BxErrorType = BxErrorType.Error
            ' Warnings are dropped entirely when the active system hides warnings.
            If ae.ErrorTyp = BxAssemblerErrorType.Warning Then
                ErrorTyp = BxErrorType.Warning
                line = 1
                If (ProgStudio.Projectmanager1.ActiveSystem IsNot Nothing) AndAlso ProgStudio.Projectmanager1.ActiveSystem.Config.DoNotShowWarnings Then
                    Continue For
                End If
            End If
            ' The assembler counts lines from 1, the error list (like the editor) from 0.
            ProgStudio.WindowErrors.List.AddItem(ErrorTyp, ae.Description, ae.FilePath, CStr(ae.LineNumber - 1), CStr(ae.ColumnNumber), System)
        Next
        ProgStudio.WindowErrors.List.EndUpdate()
        Return HasCommunityWarning
    End Function

    ''' <summary>
    ''' Completes an assembler build. The Finally block always releases the busy flag and the wait
    ''' cursor set in Execute, even if processing throws.
    ''' </summary>
    Private Sub OnAssemblerCompleted(ByVal sender As Object, ByVal e As AssemblerCompleteEventArgs)
        Dim ts As TimeSpan = TimeSpan.Zero
        Try
            If e Is Nothing Then Throw New ArgumentNullException("e")
            ' A missing output is replaced by one holding a single default error, so the code
            ' below always has an output and an error list to read.
            If e.Output Is Nothing Then
                e = New AssemblerCompleteEventArgs( _
                   New MCS51AssemblerOutput( _
                       Nothing, _
                       Nothing, _
                       Nothing, _
                       New BxAssemblerErrorList, _
                       String.Empty, _
                       New Dictionary(Of Integer, Integer), _
                       Nothing))
                e.Output.ErrorList.Add("", -1, -1, My.Resources.Software_DefaultAssemblerError)
            End If

            ProgStudio.DocumentsReadonly = False
            ' The time measured covers error listing and output file creation, not the assembly
            ' itself.
            Dim start As DateTime = Date.Now

            ProgStudio.LastBuildOutput = e.Output
            If (ProgStudio.Projectmanager1.Project Is Nothing) OrElse (ProgStudio.Projectmanager1.Project.GetActiveSystem Is Nothing) Then
                BxSourceEditor.RemoveDebugMarking()
                ProgStudio.PendingAfterBuildAction = AfterBuildAction.None

            Else
                Dim System As Systemnode = ProgStudio.Projectmanager1.Project.GetActiveSystem
                Dim HasCommunityWarning As Boolean = OnAssemblerBuildError(e.Output.ErrorList, e.Output.SystemName)
                ' Output files are only written for an error-free build.
                If (e.Output.ErrorList.ErrorCounter = 0) Then
                    CodeSystemAfterBuild()
                End If

                ' A community warning or any error cancels a pending debugger start before the
                ' post-build action runs.
                If HasCommunityWarning Then
                    ProgStudio.PendingAfterBuildAction = AfterBuildAction.None
                End If

                If HasCommunityWarning Then
                    System = ProgStudio.Projectmanager1.Project.GetActiveSystem
                    Dim a As Integer = Math.Min(2048, Math.Max(System.Config.MemorySize \ 8, 2048))
                    ' Shows the memory range reserved in the community edition: MemorySize minus
                    ' a, up to MemorySize.
                    MsgBox(String.Format(Bridalio.Localizer.StringProvider.Strings.Software.ProgStudio.CommunityVersionNagText, System.Config.MemorySize - a, System.Config.MemorySize), MsgBoxStyle.Information, My.Application.Info.ProductName)
                End If


                If e.Output.ErrorList.ErrorCounter > 0 Then
                    ProgStudio.PendingAfterBuildAction = AfterBuildAction.None
                End If

            End If
            ts = Date.Now.Subtract(start)
            Dim msg As String = String.Format(Bridalio.Localizer.StringProvider.Strings.Assembler.Options.CreatedThePhysicalOutputFileInXSeconds, ts.TotalSeconds.ToString(Formats.TimeMS))
            ProgStudio.OutputList.AddLine(msg)
            Dim postBuild As New ExecutePostBuildActionCommand(ProgStudio)
            postBuild.Execute()
        Finally
            Me._IsBusy = False
            ProgStudio.Cursor = Cursors.Default
            ProgStudio.StatusMode.Text = Bridalio.Localizer.StringProvider.Strings.Common.Ready

            If ProgStudio.WindowErrors.List.Errorcount > 0 Then
                ProgStudio.WindowErrors.Open()
                BxMsgBox.ShowErrorDialog(ProgStudio, Bridalio.Localizer.StringProvider.Strings.Assembler.BuildFaildMessage)
            End If
            If ProgStudio.LastBuildOutput.Success Then
                BxPsLog.TryWriteLine(ts, My.Resources.BuildsucceededInX0seconds)
            Else
                BxPsLog.TryWriteLine(ts, My.Resources.BuildFailedInX0seconds)
            End If
        End Try

    End Sub




End Class
End Namespace

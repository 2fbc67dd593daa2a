Imports System.IO
Imports System.IO.Ports
Imports Bridalio.Windows.Forms
Imports Bridalio.Hardware
Imports Bridalio.Shared
Imports Bridalio.Localizer
Imports Bridalio.Database


Partial Public Class MainForm
    Inherits BxCustomForm
    Implements ILanguageObserver


#Region "Vars"
    'variables


    'user controls

    'timer

    'dock content


    ' dockable windows

#End Region

#Region "Subs and Properties"

    ''' <summary>
    ''' shows a file in the last mode
    ''' </summary>
    ''' <param name="Filename"></param>
    ''' <remarks></remarks>
    Friend Sub SelectFile(ByVal Filename As String)
        ' Only the program, read and production modes take a file. Each handled case returns,
        ' so the message below is reached only for other modes.
        Select Case ProgExpressMode
            Case ProgExpressModeEnum.ProgramChip
                _ucProgramChip.SelectFile(Filename)
                Return
            Case ProgExpressModeEnum.ReadChip
                _ucReadChip.SelectFile(Filename)
                Return
            Case ProgExpressModeEnum.ProductionMode
                _ucProductionMode.SelectFile(Filename)
                Return
        End Select
        ' Unsupported modes get a message box rather than an exception, so a bad request does
        ' not stop the caller.
        MsgBox("The selectfile command is not supported in " & ProgExpressMode.ToString & " mode!")
    End Sub

    ''' <summary>
    ''' Removes all log entries
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub RemoteClearLog()
        _logControl.Log.ClearLog()
    End Sub

    ''' <summary>
    ''' Saves all Log entries to a file
    ''' </summary>
    ''' <param name="FileName">The filename that the log should be saved to</param>
    ''' <remarks></remarks>
    Friend Sub RemoteSaveLog(ByVal FileName As String)
        _logControl.Log.SaveLogTreeView(FileName)
    End Sub

    ''' <summary>
    ''' Sets the state of a JobStep in an specific mode to enable CommandLine parameter
    ''' </summary>
    ''' <param name="Mode">Mode of the Jobstep</param>
    ''' <param name="JobStepNumber">Number of jobstep</param>
    ''' <param name="State">State of the jobstep</param>
    ''' <remarks></remarks>
    Friend Sub SetJobState(ByVal Mode As ProgExpressModeEnum, ByVal JobStepNumber As Integer, ByVal State As Boolean)

        ' Modes not listed here, such as the hex editor, ignore the request silently, unlike
        ' SelectFile.
        Select Case Mode
            Case ProgExpressModeEnum.ProgramChip
                _ucProgramChip.SetJobState(JobStepNumber, State)
            Case ProgExpressModeEnum.CopyChip
                _ucCopyChip.SetJobState(JobStepNumber, State)
            Case ProgExpressModeEnum.ReadChip
                _ucReadChip.SetJobState(JobStepNumber, State)
            Case ProgExpressModeEnum.ProductionMode
                _ucProductionMode.SetJobState(JobStepNumber, State)
        End Select
    End Sub

    ''' <summary>
    ''' Sets the chip variant by the ID
    ''' </summary>
    ''' <param name="chipVariantID">the ID of the chip variant</param>
    ''' <param name="chipVariantName"></param>
    ''' <param name="insertIntoLastUsed">is it inserted into the last used chips</param>
    ''' <remarks></remarks>
    Public Sub SetDestinationChipVariantCurrentModeByVal( _
         ByVal chipVariantID As Integer, _
         ByVal chipVariantName As String, _
         ByVal insertIntoLastUsed As Boolean)

        ' A chip given by its ID alone (remote /selectchipvariant) takes its name from the chip database.
        If chipVariantID >= 0 AndAlso String.IsNullOrEmpty(chipVariantName) Then chipVariantName = BxChipData.Load(chipVariantID)?.FullName
        ' The chip is applied to the mode that is active now, not to every mode.
        Select Case ProgExpressMode

            Case ProgExpressModeEnum.ProgramChip
                _ucProgramChip.ChooseDestinationChipControl.SetChipVariant(chipVariantID, chipVariantName, insertIntoLastUsed)
            Case ProgExpressModeEnum.CopyChip
                _ucCopyChip.ChooseDestinationChipControl.SetChipVariant(chipVariantID, chipVariantName, insertIntoLastUsed)
            Case ProgExpressModeEnum.ReadChip
                ' Read mode has no destination chip, so the variant goes to its source chip
                ' control. In copy mode only the destination is set and the source stays
                ' unchanged.
                _ucReadChip.ChooseSourceChipControl.SetChipVariant(chipVariantID, chipVariantName, insertIntoLastUsed)
            Case ProgExpressModeEnum.ProductionMode
                _ucProductionMode.ChooseDestinationChipControl.SetChipVariant(chipVariantID, chipVariantName, insertIntoLastUsed)
        End Select
    End Sub


    ''' <summary>
    ''' Sets the programmer hardware by index (from system draw down unit)
    ''' </summary>
    ''' <param name="ProgrammerIndex">the index of the programmer</param>
    ''' <remarks></remarks>
    Public Sub SetProgrammerByIndex(ByVal ProgrammerIndex As Integer)
        ' Indexes outside 0 to Count - 1 are ignored, so an index of Count or a negative value
        ' changes nothing.
        If ProgrammerIndex < 0 Then Return
        If ProgrammerIndex >= BxUsbDeviceManager.Singleton.Count Then Return
        ' Production mode has no case here, so a programmer chosen while it is active is not
        ' applied.
        Select Case ProgExpressMode
            Case ProgExpressModeEnum.ProgramChip
                _ucProgramChip.ChooseProgrammerControl.SelectedBxProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(ProgrammerIndex)

            Case ProgExpressModeEnum.CopyChip
                _ucCopyChip.ChooseProgrammerControl.SelectedBxProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(ProgrammerIndex)

            Case ProgExpressModeEnum.ReadChip
                _ucReadChip.ChooseProgrammerControl.SelectedBxProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(ProgrammerIndex)
        End Select
    End Sub

    ''' <summary>
    ''' Sets the programmer hardware by serial number
    ''' </summary>
    ''' <param name="ProgrammerSerial"></param>
    ''' <remarks></remarks>
    Public Sub SetProgrammerBySerial(ByVal ProgrammerSerial As String)
        ' An unknown serial returns before any control is touched, so the current selection
        ' stays.
        If BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(ProgrammerSerial) Is Nothing Then Return
        ' As with the index overload, production mode and the hex editor are left unchanged.
        Select Case ProgExpressMode
            Case ProgExpressModeEnum.ProgramChip
                _ucProgramChip.ChooseProgrammerControl.SelectedBxProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(ProgrammerSerial)

            Case ProgExpressModeEnum.CopyChip
                _ucCopyChip.ChooseProgrammerControl.SelectedBxProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(ProgrammerSerial)

            Case ProgExpressModeEnum.ReadChip
                _ucReadChip.ChooseProgrammerControl.SelectedBxProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(ProgrammerSerial)

        End Select
    End Sub

    ''' <summary>
    ''' Lays out the window and every process control in a fixed state for video recording.
    ''' </summary>
    Friend Sub SetVideoSettings()
        'Set the window position and size
        MyBase.Location = New Point(0, 0)
        ' A fixed 856 by 652 size at the screen origin gives the same frame on every run.
        MyBase.Width = 856
        MyBase.Height = 652

        'Setup Programming
        _ucProgramChip.ChooseLoadFileControl.FileName = ""
        ' Each process control gets the same -1 variant with an empty name, a cleared file
        ' name and a hidden job panel, so every mode looks alike after this.
        _ucProgramChip.ChooseDestinationChipControl.SetChipVariant(-1, "", True)
        _ucProgramChip.SetJobPanelVisible(False)
        'Setup Copy
        _ucCopyChip.ChooseSourceChipControl.SetChipVariant(-1, "", True)
        _ucCopyChip.ChooseDestinationChipControl.SetChipVariant(-1, "", True)
        _ucCopyChip.SetJobPanelVisible(False)

        'Setup Read
        _ucReadChip.ChooseSaveFileControl.FileName = ""
        _ucReadChip.ChooseSourceChipControl.SetChipVariant(-1, "", True)
        _ucReadChip.SetJobPanelVisible(False)


        'Setup Production Mode
        _ucProductionMode.ChooseLoadFileControl.FileName = ""
        _ucProductionMode.ChooseDestinationChipControl.SetChipVariant(-1, "", True)
        _ucProductionMode.SetJobPanelVisible(False)

        'prepare the chip browser
        Dim chipData As ChipBrowser = ChipBrowser.GetInstance
        ' The chip browser is a shared instance, so it is set up through GetInstance and not
        ' through a field of this form.
        chipData.VideoSetup()

        'clear log
        _logControl.Log.ClearLog()

        'change and show default mode
        ChangeMode(ProgExpressModeEnum.ProgramChip, False)

    End Sub


    ''' <summary>
    ''' prepare the form for the given screenshot-class
    ''' </summary>
    ''' <param name="ScreenshotType"></param>
    ''' <remarks></remarks>
    Public Sub SetScreenshotSettings(ByVal ScreenshotType As BxScreenshotType)
        ' The log is cleared for every screenshot type, even one with no case below, which
        ' then leaves the size and mode as they were.
        _logControl.Log.ClearLog()
        Select Case ScreenshotType
            ' The big layouts are 1020 by 650. The small ones are 875 or 785 wide and 625
            ' high.
            Case BxScreenshotType.BigProgMode
                MyBase.Width = 1020
                MyBase.Height = 650

                ChangeMode(ProgExpressModeEnum.ProgramChip, False)
                ' The log window is opened before its collapsed state is set.
                _dockableWindowLog.Open()
                _dockableWindowLog.Collapsed = False
            Case BxScreenshotType.BigHexEditorMode
                MyBase.Width = 1020
                MyBase.Height = 650
                ChangeMode(ProgExpressModeEnum.HexEditor, False)
                _dockableWindowLog.Open()
                _dockableWindowLog.Collapsed = False
            Case BxScreenshotType.SmallProgMode
                MyBase.Width = 875
                MyBase.Height = 625

                ChangeMode(ProgExpressModeEnum.ProgramChip, False)
                _dockableWindowLog.Open()
                _dockableWindowLog.Collapsed = False
            Case BxScreenshotType.SmallHexEditorMode
                MyBase.Width = 785
                MyBase.Height = 625
                ChangeMode(ProgExpressModeEnum.HexEditor, False)
                _dockableWindowLog.Open()
                ' Only the small hex editor layout collapses the log, which leaves more room
                ' for the data view.
                _dockableWindowLog.Collapsed = True

        End Select
    End Sub


    ''' <summary>
    ''' The debugger steps over this method instead of breaking inside it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if one of the child
        ' disposals below throws.
        Try
            ' Managed children are released only on an explicit Dispose, not when called from
            ' a finalizer.
            If disposing Then

                ' components
                If (Not (components) Is Nothing) Then
                    components.Dispose()
                End If

                'usercontrols
                If Not _ucStartScreen Is Nothing Then
                    _ucStartScreen.Dispose()
                    ' Each field is set to Nothing after disposal, so a second Dispose call
                    ' skips objects that are already released.
                    _ucStartScreen = Nothing
                End If
                If Not _ucProgramChip Is Nothing Then
                    _ucProgramChip.Dispose()
                    _ucProgramChip = Nothing
                End If
                If Not _ucCopyChip Is Nothing Then
                    _ucCopyChip.Dispose()
                    _ucCopyChip = Nothing
                End If
                If Not _ucReadChip Is Nothing Then
                    _ucReadChip.Dispose()
                    _ucReadChip = Nothing
                End If
                If Not _ucProductionMode Is Nothing Then
                    _ucProductionMode.Dispose()
                    _ucProductionMode = Nothing
                End If

                If Not _ucHexEditor Is Nothing Then
                    _ucHexEditor.Dispose()
                    _ucHexEditor = Nothing
                End If

                If Not _ucSoftwareOptions Is Nothing Then
                    _ucSoftwareOptions.Dispose()
                    _ucSoftwareOptions = Nothing
                End If


                'timers
                If Not _myProgExpressExitTimer Is Nothing Then
                    _myProgExpressExitTimer.Dispose()
                    _myProgExpressExitTimer = Nothing
                End If

                'dock content
                If Not _chipBrowser Is Nothing Then
                    _chipBrowser.Dispose()
                    _chipBrowser = Nothing
                End If
                If Not _dockPanel Is Nothing Then
                    _dockPanel.Dispose()
                    _dockPanel = Nothing
                End If
                If Not _logControl Is Nothing Then
                    _logControl.Dispose()
                    _logControl = Nothing
                End If
                If Not _productionControlList Is Nothing Then
                    _productionControlList.Dispose()
                    _productionControlList = Nothing
                End If

            End If

        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

End Class

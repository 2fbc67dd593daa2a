Imports System.Collections.ObjectModel
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Windows.Forms

''' <summary>
''' One work mode of the programmer front end (program, copy, read or production): the programmer,
''' the chip(s), the file, the chip options and serial numbers, the job steps to run and the start
''' button. A start loads the file, queues the checked steps on the programmer's job queue and runs
''' them; ProcessFinished is raised when the run (with all its copies) has ended.
''' </summary>
Public Class ProcessControl
    Inherits UserControl
    Implements IJobQueueEventObserver

    ''' <summary>The settings of a mode as a project (.pep) stores them.</summary>
    Public Class ProcessControlSettings

        Public Property ModeName As String = ""
        Public Property FileName As String = ""
        Public Property MultiFileMode As Boolean
        Public Property SingleFileObject As IChooseFileObject
        Public Property MultiFileObjectList As IList(Of IChooseFileObject)
        Public Property SourceChipVariantID As Integer = -1
        Public Property SourceChipName As String = ""
        Public Property DestinationChipVariantID As Integer = -1
        Public Property DestinationChipName As String = ""
        Public Property ChipOptionSettings As BxChipOptionSettings
        Public Property SerialNumbers As SerialNumberSettings
        Public Property Copies As Integer = 1
        Public Property JobPanelAllTimeVisible As Boolean

        ''' <summary>
        ''' Per job step (0 is the first step of the mode) whether it runs; Nothing for a step the
        ''' settings leave as it is.
        ''' </summary>
        Public Property ProcessJobActivated As Boolean?() = New Boolean?(15) {}
    End Class

    Private mMode As ProcessControlMode = ProcessControlMode.None
    Private ReadOnly mLayout As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoScroll = True}
    Private ReadOnly mJobPanel As New CheckedListBox With {.Width = 360, .Height = 150, .CheckOnClick = True}
    Private ReadOnly mStart As New Button With {.Text = StringProvider.Strings.Common.Start, .Width = 120, .Height = 30}
    Private ReadOnly mShowBuffer As New Button With {.Text = "Hex editor", .Width = 120, .Height = 30, .Enabled = False}
    Private ReadOnly mProgress As New BxPercentProgressBar With {.Width = 360, .Height = 18, .Visible = False}
    Private ReadOnly mStatus As New Label With {.AutoSize = False, .Width = 360, .Height = 40}
    Private ReadOnly mSocket As New PictureBox With {.Width = 48, .Height = 80, .SizeMode = PictureBoxSizeMode.Zoom}
    Private ReadOnly mSteps As New List(Of BxProcessJob)

    Private mCopies As Integer = 1
    Private mCopiesLeft As Integer
    Private mRunningQueue As ProgrammerJobQueue
    Private mLastRunSucceeded As Boolean
    Private mRunSucceeded As Boolean
    Private ReadOnly mPending As New Queue(Of BXProgrammer)

    Public ReadOnly Property ChooseProgrammerControl As New ChooseProgrammer
    Public ReadOnly Property ChooseSourceChipControl As New ChooseChip With {.HeaderText = ChooseChip.ChooseChipModeEnum.SourceChip}
    Public ReadOnly Property ChooseDestinationChipControl As New ChooseChip With {.HeaderText = ChooseChip.ChooseChipModeEnum.DestinationChip}
    Public ReadOnly Property ChooseLoadFileControl As New ChooseFile(False)
    Public ReadOnly Property ChooseSaveFileControl As New ChooseFile(True)
    Public ReadOnly Property ChooseSettingsControl As New ChooseChipSettings
    Public ReadOnly Property ChooseSerialControl As New ChooseSerials

    ''' <summary>Raised when a started process has ended (also when it could not start).</summary>
    Public Event ProcessFinished As EventHandler
    ''' <summary>Raised when the programmer or the chip changed, for the socket picture.</summary>
    Public Event SocketChanged As EventHandler(Of SocketChangedEventArgs)
    ''' <summary>Raised (with the job queue as sender) when the data read should be shown in the hex editor.</summary>
    Public Event ShowBufferInHexEditor As EventHandler

    Public Sub New()
        Controls.Add(mLayout)
        AddHandler mStart.Click, Sub() StartProcessClick()
        AddHandler mShowBuffer.Click, Sub() If mRunningQueue IsNot Nothing Then RaiseEvent ShowBufferInHexEditor(mRunningQueue, EventArgs.Empty)
        AddHandler ChooseProgrammerControl.ProgrammerSelectionChanged, Sub(s, p) SelectionChanged()
        AddHandler ChooseSourceChipControl.ChipVariantChanged, Sub() SelectionChanged()
        AddHandler ChooseDestinationChipControl.ChipVariantChanged, Sub() SelectionChanged()
        ' The programmer list was filled (and its first programmer selected) before the handler above.
        SelectionChanged()
        AppeareanceMode = ProcessControlMode.ProgramChip
    End Sub

    ''' <summary>The log the jobs write into.</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property JobLogView As BxLogTreeView

    ''' <summary>No message box reports a failed process (remote control).</summary>
    Public Property SuppressErrorDialog As Boolean

    ''' <summary>The mode: which choose controls and job steps the control shows.</summary>
    Public Property AppeareanceMode As ProcessControlMode
        Get
            Return mMode
        End Get
        Set(value As ProcessControlMode)
            If value = mMode Then Return
            mMode = value
            BuildLayout()
        End Set
    End Property

    ''' <summary>The job steps of the mode, in the order they run.</summary>
    Public ReadOnly Property JobSteps As ReadOnlyCollection(Of BxProcessJob)
        Get
            Return mSteps.AsReadOnly()
        End Get
    End Property

    ''' <summary>Whether the last run succeeded.</summary>
    Public ReadOnly Property LastRunSucceeded As Boolean
        Get
            Return mLastRunSucceeded
        End Get
    End Property

    ''' <summary>The status line (the last job, or the outcome of the run).</summary>
    Public ReadOnly Property StatusText As String
        Get
            Return mStatus.Text
        End Get
    End Property

    Private Sub BuildLayout()
        mLayout.SuspendLayout()
        mLayout.Controls.Clear()
        mSteps.Clear()
        Dim reads As Boolean = mMode = ProcessControlMode.ReadChip OrElse mMode = ProcessControlMode.CopyChip
        Dim writes As Boolean = mMode <> ProcessControlMode.ReadChip
        mLayout.Controls.Add(ChooseProgrammerControl)
        If reads Then mLayout.Controls.Add(ChooseSourceChipControl)
        If writes Then mLayout.Controls.Add(ChooseDestinationChipControl)
        If mMode = ProcessControlMode.ProgramChip OrElse mMode = ProcessControlMode.ProductionMode Then mLayout.Controls.Add(ChooseLoadFileControl)
        If mMode = ProcessControlMode.ReadChip Then mLayout.Controls.Add(ChooseSaveFileControl)
        mLayout.Controls.Add(ChooseSettingsControl)
        If writes AndAlso mMode <> ProcessControlMode.CopyChip Then mLayout.Controls.Add(ChooseSerialControl)

        Select Case mMode
            Case ProcessControlMode.ReadChip
                mSteps.AddRange({BxProcessJob.VerifySourceChipSignature, BxProcessJob.ReadChipDataIntoBuffer, BxProcessJob.VerifySourceChipDataWithBuffer})
            Case ProcessControlMode.CopyChip
                mSteps.AddRange({BxProcessJob.VerifySourceChipSignature, BxProcessJob.ReadChipDataIntoBuffer, BxProcessJob.ChangeSourceToDestinationChip,
                                 BxProcessJob.VerifyDestinationChipSignature, BxProcessJob.EraseChip, BxProcessJob.CheckChipIsEmpty,
                                 BxProcessJob.ProgramChipDataWithBuffer, BxProcessJob.VerifyDestinationChipDataWithBuffer, BxProcessJob.SetProtectionBits})
            Case Else
                mSteps.AddRange({BxProcessJob.VerifyDestinationChipSignature, BxProcessJob.RemoveProtectionBits, BxProcessJob.EraseChip,
                                 BxProcessJob.CheckChipIsEmpty, BxProcessJob.ProgramChipDataWithBuffer, BxProcessJob.VerifyDestinationChipDataWithBuffer,
                                 BxProcessJob.SetProtectionBits})
        End Select
        mJobPanel.Items.Clear()
        For Each s In mSteps
            ' Removing and setting protection bits are off until chosen; every other step is on.
            mJobPanel.Items.Add(s, s <> BxProcessJob.RemoveProtectionBits AndAlso s <> BxProcessJob.SetProtectionBits)
        Next
        mLayout.Controls.Add(mJobPanel)
        Dim buttons As New FlowLayoutPanel With {.AutoSize = True}
        buttons.Controls.Add(mStart)
        If reads Then buttons.Controls.Add(mShowBuffer)
        buttons.Controls.Add(mSocket)
        mLayout.Controls.Add(buttons)
        mLayout.Controls.Add(mProgress)
        mLayout.Controls.Add(mStatus)
        mLayout.ResumeLayout()
    End Sub

    Private Sub SelectionChanged()
        Dim programmer As BXProgrammer = ChooseProgrammerControl.SelectedBxProgrammer
        ChooseSourceChipControl.Programmer = programmer
        ChooseDestinationChipControl.Programmer = programmer
        ChooseSettingsControl.ChipVariantID = WorkChip.ChipVariantID
        ChooseSettingsControl.UsesCodeSnippets = programmer IsNot Nothing AndAlso programmer.UsesCodeSnippets
        RefreshSocketImage(programmer)
    End Sub

    ''' <summary>The chip control whose chip the options belong to (the source chip in read mode).</summary>
    Private ReadOnly Property WorkChip As ChooseChip
        Get
            Return If(mMode = ProcessControlMode.ReadChip, ChooseSourceChipControl, ChooseDestinationChipControl)
        End Get
    End Property

    ''' <summary>Shows the chip in the programmer's socket and tells SocketChanged listeners.</summary>
    Public Sub RefreshSocketImage(programmer As BXProgrammer)
        If programmer Is Nothing Then programmer = ChooseProgrammerControl.SelectedBxProgrammer
        Dim chipID As Integer = WorkChip.ChipVariantID
        mSocket.Image = If(programmer Is Nothing, Nothing, programmer.GetSocketChipImage(chipID))
        RaiseEvent SocketChanged(Me, New SocketChangedEventArgs(programmer, chipID))
    End Sub

    Public Sub SetJobPanelVisible(visible As Boolean)
        mJobPanel.Visible = visible
    End Sub

    ''' <summary>Turns job step number jobStepNumber (0 is the mode's first) on or off.</summary>
    Public Sub SetJobState(jobStepNumber As Integer, state As Boolean)
        If jobStepNumber >= 0 AndAlso jobStepNumber < mJobPanel.Items.Count Then mJobPanel.SetItemChecked(jobStepNumber, state)
    End Sub

    Public Function GetJobState(jobStepNumber As Integer) As Boolean
        Return jobStepNumber >= 0 AndAlso jobStepNumber < mJobPanel.Items.Count AndAlso mJobPanel.GetItemChecked(jobStepNumber)
    End Function

    ''' <summary>How many chips a start programs one after the other.</summary>
    Public Sub SetNumberOfCopies(copies As Integer)
        mCopies = Math.Max(1, copies)
    End Sub

    ''' <summary>The file to program (program and production modes) or to save what is read (read mode).</summary>
    Public Sub SelectFile(fileName As String)
        If mMode = ProcessControlMode.ReadChip Then
            ChooseSaveFileControl.FileName = fileName
        Else
            ChooseLoadFileControl.FileName = fileName
        End If
    End Sub

    ''' <summary>Identifies the chip in the socket and chooses it; the chip variant, or -1.</summary>
    Public Function AutoIdentifyChip() As Integer
        ChooseSourceChipControl.Programmer = ChooseProgrammerControl.SelectedBxProgrammer
        ChooseDestinationChipControl.Programmer = ChooseProgrammerControl.SelectedBxProgrammer
        Return WorkChip.AutoIdentify()
    End Function

    Public Sub OperatorLock(lock As Boolean)
        For Each c As ChooseControlBase In New ChooseControlBase() {ChooseProgrammerControl, ChooseSourceChipControl, ChooseDestinationChipControl,
                                                                 ChooseLoadFileControl, ChooseSaveFileControl, ChooseSettingsControl, ChooseSerialControl}
            c.OperatorLock(lock)
        Next
        mJobPanel.Enabled = Not lock
    End Sub

    Public Sub SetModeSettings(settings As ProcessControlSettings)
        If settings Is Nothing Then Return
        If settings.SourceChipVariantID >= 0 OrElse settings.SourceChipName <> "" Then ChooseSourceChipControl.SetChipVariant(settings.SourceChipVariantID, settings.SourceChipName, False)
        If settings.DestinationChipVariantID >= 0 OrElse settings.DestinationChipName <> "" Then ChooseDestinationChipControl.SetChipVariant(settings.DestinationChipVariantID, settings.DestinationChipName, False)
        If mMode = ProcessControlMode.ReadChip Then
            ChooseSaveFileControl.FileName = settings.FileName
        Else
            ChooseLoadFileControl.FileName = settings.FileName
        End If
        ChooseLoadFileControl.MultiFileMode = settings.MultiFileMode
        ChooseLoadFileControl.MultiFileObjectList.Clear()
        If settings.MultiFileObjectList IsNot Nothing Then
            For Each f In settings.MultiFileObjectList
                ChooseLoadFileControl.MultiFileObjectList.Add(f)
            Next
        End If
        If settings.SingleFileObject IsNot Nothing Then
            ChooseLoadFileControl.ChecksumAlgorithm = settings.SingleFileObject.ChecksumAlgorithm
            ChooseLoadFileControl.FurtherInformation = settings.SingleFileObject.FurtherInformation
        End If
        ChooseSettingsControl.ChipVariantID = WorkChip.ChipVariantID
        ChooseSettingsControl.ChipOptionSettings = settings.ChipOptionSettings
        If settings.SerialNumbers IsNot Nothing Then ChooseSerialControl.SerNumSet = settings.SerialNumbers
        SetNumberOfCopies(settings.Copies)
        If settings.ProcessJobActivated IsNot Nothing Then
            For i As Integer = 0 To settings.ProcessJobActivated.Length - 1
                If settings.ProcessJobActivated(i).HasValue Then SetJobState(i, settings.ProcessJobActivated(i).Value)
            Next
        End If
        If settings.JobPanelAllTimeVisible Then SetJobPanelVisible(True)
    End Sub

    Public Function GetModeSettings() As ProcessControlSettings
        Dim s As New ProcessControlSettings
        s.ModeName = mMode.ToString().ToLowerInvariant()
        s.SourceChipVariantID = ChooseSourceChipControl.ChipVariantID
        s.SourceChipName = ChooseSourceChipControl.ChipVariantName
        s.DestinationChipVariantID = ChooseDestinationChipControl.ChipVariantID
        s.DestinationChipName = ChooseDestinationChipControl.ChipVariantName
        s.FileName = If(mMode = ProcessControlMode.ReadChip, ChooseSaveFileControl.FileName, ChooseLoadFileControl.FileName)
        s.MultiFileMode = ChooseLoadFileControl.MultiFileMode
        s.MultiFileObjectList = New List(Of IChooseFileObject)(ChooseLoadFileControl.MultiFileObjectList)
        s.SingleFileObject = New ChooseFileObject With {.FilePath = s.FileName, .ChecksumAlgorithm = ChooseLoadFileControl.ChecksumAlgorithm, .FurtherInformation = ChooseLoadFileControl.FurtherInformation}
        s.ChipOptionSettings = ChooseSettingsControl.ChipOptionSettings
        s.SerialNumbers = ChooseSerialControl.SerNumSet
        s.Copies = mCopies
        s.JobPanelAllTimeVisible = mJobPanel.Visible
        For i As Integer = 0 To mJobPanel.Items.Count - 1
            s.ProcessJobActivated(i) = mJobPanel.GetItemChecked(i)
        Next
        Return s
    End Function

#Region "Running"

    Private Function ShowErrorDialogs() As Boolean
        Return BxConstants.ShowErrors AndAlso Not SuppressErrorDialog
    End Function

    Private Sub Report(message As String)
        mStatus.Text = message
        mStatus.ForeColor = Color.Red
        If ShowErrorDialogs() Then BxMsgBox.ShowDialog(message)
    End Sub

    ''' <summary>Starts the process as the start button does; ProcessFinished follows when it has ended.</summary>
    Public Sub StartProcessClick()
        mCopiesLeft = mCopies
        mLastRunSucceeded = False
        If Not StartRun() Then RaiseEvent ProcessFinished(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Runs the checked steps once: on the selected programmer, or in production mode on every
    ''' programmer used in production, one after the other. False when no run could start.
    ''' </summary>
    Private Function StartRun() As Boolean
        Dim programmer As BXProgrammer = ChooseProgrammerControl.SelectedBxProgrammer
        If programmer Is Nothing AndAlso BxUsbDeviceManager.Singleton.Count > 0 Then
            ChooseProgrammerControl.FillList()
            programmer = ChooseProgrammerControl.SelectedBxProgrammer
        End If
        mPending.Clear()
        mRunSucceeded = True
        If mMode = ProcessControlMode.ProductionMode Then
            For i As Integer = 0 To BxUsbDeviceManager.Singleton.Count - 1
                Dim p As BXProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(i)
                If p.ProdControl.UsedInProduction Then mPending.Enqueue(p)
            Next
        End If
        If mPending.Count = 0 Then mPending.Enqueue(programmer)
        Return RunNext()
    End Function

    ''' <summary>Starts the run on the next pending programmer; False when it could not start.</summary>
    Private Function RunNext() As Boolean
        Dim programmer As BXProgrammer = mPending.Dequeue()
        If Not BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(programmer, ShowErrorDialogs()) Then
            mStatus.Text = If(BxUsbDeviceManager.Singleton.Count = 0, StringProvider.Strings.Programmer.NoBridalioProgrammerDetected, StringProvider.Strings.Programmer.PleaseChooseAConnectedProgrammer)
            mStatus.ForeColor = Color.Red
            Return False
        End If
        Dim reads As Boolean = mMode = ProcessControlMode.ReadChip OrElse mMode = ProcessControlMode.CopyChip
        Dim writes As Boolean = mMode <> ProcessControlMode.ReadChip
        Dim production As Boolean = mMode = ProcessControlMode.ProductionMode
        Dim manager As BxUsbDeviceManager = BxUsbDeviceManager.Singleton

        Dim destinationID As Integer = ChooseDestinationChipControl.ChipVariantID
        Dim destinationName As String = ChooseDestinationChipControl.ChipVariantName
        If production AndAlso manager.ProductionControlSpecifyChipEnabled AndAlso programmer.ProdControl.ProgrammerSpecificChipVariantID >= 0 Then
            destinationID = programmer.ProdControl.ProgrammerSpecificChipVariantID
            destinationName = programmer.ProdControl.ProgrammerSpecificChipName
        End If
        If (reads AndAlso ChooseSourceChipControl.ChipVariantID < 0) OrElse (writes AndAlso destinationID < 0) Then
            Report(StringProvider.Strings.Chip.Process.PleaseChooseAChip)
            Return False
        End If

        Dim work As BxChipWorkData = programmer.ChipWorkData
        work.ReadDataBinaryDocument = Nothing
        work.ProgramDataBinaryDocument = Nothing
        Select Case mMode
            Case ProcessControlMode.ReadChip
                work.ReadDataBinaryDocument = New BxBinaryDocument()
            Case ProcessControlMode.CopyChip
                work.ReadDataBinaryDocument = New BxBinaryDocument()
                work.ProgramDataBinaryDocument = work.ReadDataBinaryDocument
            Case Else
                Dim specificFile As String = Nothing
                If production AndAlso manager.ProductionControlSpecifyFileEnabled AndAlso programmer.ProdControl.ProgrammerSpecificFileName <> "" Then
                    specificFile = programmer.ProdControl.ProgrammerSpecificFileName
                End If
                Dim data As BxBinaryDocument = LoadData(specificFile)
                If data Is Nothing Then Return False
                work.ProgramDataBinaryDocument = data
        End Select

        Dim queue As ProgrammerJobQueue = programmer.JobQueue
        queue.SetSourceChipVariant(ChooseSourceChipControl.ChipVariantID, ChooseSourceChipControl.ChipVariantName)
        queue.SetDestinationChipVariant(destinationID, destinationName)
        Dim steps As New List(Of BxProcessJob)
        For i As Integer = 0 To mSteps.Count - 1
            If mJobPanel.GetItemChecked(i) Then steps.Add(mSteps(i))
        Next
        ChooseSettingsControl.ChipVariantID = If(mMode = ProcessControlMode.ReadChip, ChooseSourceChipControl.ChipVariantID, destinationID)
        Dim options As BxChipOptionSettings = ChooseSettingsControl.GetChipOptionSettings()
        If production AndAlso manager.ProductionControlSpecifyOptionsEnabled AndAlso programmer.ProdControl.ProgrammerSpecificChipOptions IsNot Nothing Then
            options = programmer.ProdControl.ProgrammerSpecificChipOptions
        End If
        ' The BX48 tests the contact of the chip's pins first, unless the chip is programmed in its system (ISP).
        If programmer.DeviceModel = BxDeviceModel.BX48 AndAlso GlobalProgrammerSettings.TestPinContacts AndAlso Not options.ChipWorkDataSettings.IspAccess Then
            steps.Insert(0, If(reads, BxProcessJob.PinConnectionTestSourceChip, BxProcessJob.PinConnectionTestDestinationChip))
        End If
        If steps.Count = 0 Then Return False
        For Each s In steps
            queue.AddToJobQueue(s, mProgress)
        Next
        If work.ProgramDataBinaryDocument IsNot Nothing AndAlso mMode <> ProcessControlMode.CopyChip Then
            BxProgrammerUtilities.GetMemoryOptionsFromData(work.ProgramDataBinaryDocument, 0, options.ChipMemories, options.LastDataSourceFileInfo, mMode, programmer.UsesCodeSnippets)
        End If
        Dim serials As SerialNumberSettings = If(writes AndAlso mMode <> ProcessControlMode.CopyChip, ChooseSerialControl.SerNumSet, Nothing)
        mRunningQueue = queue
        mStart.Enabled = False
        mShowBuffer.Enabled = False
        mStatus.ForeColor = ForeColor
        Return queue.StartJobQueue(Me, JobLogView, options, serials, False, production, ShowErrorDialogs())
    End Function

    ''' <summary>
    ''' The data to program: the file (or, in multi-file mode, every file at its buffer offset)
    ''' loaded in its detected format. Nothing, after telling the user, when a file cannot be loaded.
    ''' </summary>
    Private Function LoadData(specificFile As String) As BxBinaryDocument
        Dim files = ChooseLoadFileControl.GetFileObjects()
        If specificFile IsNot Nothing Then files = New List(Of IChooseFileObject) From {New ChooseFileObject With {.FilePath = specificFile}}
        If files.Count = 1 AndAlso files(0).BufferOffset = 0 Then
            If String.IsNullOrEmpty(files(0).FilePath) OrElse Not IO.File.Exists(files(0).FilePath) Then
                Report(StringProvider.Strings.Files.Messages.PleaseOpenAFileFirst)
                Return Nothing
            End If
            Return BxFileIO.LoadFile(files(0).FilePath, HexFileFormat.Auto)
        End If
        Dim result As New BxBinaryDocument()
        For Each f In files
            If String.IsNullOrEmpty(f.FilePath) Then Continue For
            If Not IO.File.Exists(f.FilePath) Then
                Report(StringProvider.Strings.Files.Messages.CantFindFile & f.FilePath)
                Return Nothing
            End If
            Dim part As Byte() = BxFileIO.LoadFile(f.FilePath, HexFileFormat.Auto).ReadAll()
            BXProgrammer.WriteAt(result, f.BufferOffset, part)
        Next
        Return result
    End Function

    Public Sub ProcessJobStarted(jobQueue As ProgrammerJobQueue, processJob As BxProcessJob) Implements IJobQueueEventObserver.ProcessJobStarted
        mStatus.Text = processJob.ToString() & "..."
        mStatus.Refresh()
    End Sub

    Public Sub JobQueueFinished(jobQueue As ProgrammerJobQueue, success As Boolean) Implements IJobQueueEventObserver.JobQueueFinished
        If Not success Then mRunSucceeded = False
        If mPending.Count > 0 Then
            ' Production mode: the next programmer runs the same steps.
            BeginInvokeOrRun(Sub()
                                 If Not RunNext() Then FinishRun(jobQueue, False)
                             End Sub)
            Return
        End If
        FinishRun(jobQueue, mRunSucceeded)
    End Sub

    Private Sub FinishRun(jobQueue As ProgrammerJobQueue, success As Boolean)
        mStart.Enabled = True
        mProgress.Visible = False
        mLastRunSucceeded = success
        Dim failure As BxJobResult = jobQueue.LastError
        mStatus.Text = If(success, StringProvider.Strings.Common.Success, If(failure Is Nothing, StringProvider.Strings.Common.Failed, failure.Message))
        mStatus.ForeColor = If(success, Color.Green, Color.Red)
        If success AndAlso mMode = ProcessControlMode.ReadChip Then
            mShowBuffer.Enabled = True
            SaveReadData(jobQueue.Programmer.ChipWorkData.ReadDataBinaryDocument)
        End If
        mCopiesLeft -= 1
        If success AndAlso mCopiesLeft > 0 AndAlso mMode <> ProcessControlMode.ReadChip Then
            ' The next copy starts when the user confirms the chip was changed.
            If Not ShowErrorDialogs() OrElse Not BxConstants.ShowWarnings OrElse
               BxMsgBox.ShowDialog("Please insert the next chip.", MessageBoxButtons.OKCancel) = DialogResult.OK Then
                BeginInvokeOrRun(Sub()
                                     If Not StartRun() Then RaiseEvent ProcessFinished(Me, EventArgs.Empty)
                                 End Sub)
                Return
            End If
        End If
        RaiseEvent ProcessFinished(Me, EventArgs.Empty)
    End Sub

    Private Sub BeginInvokeOrRun(action As Action)
        If IsHandleCreated Then
            BeginInvoke(action)
        Else
            action()
        End If
    End Sub

    ''' <summary>Saves what was read to the read mode's file, in the format its extension names (binary otherwise).</summary>
    Private Sub SaveReadData(data As BxBinaryDocument)
        Dim path As String = ChooseSaveFileControl.FileName
        If data Is Nothing OrElse String.IsNullOrEmpty(path) Then Return
        Try
            Dim format As HexFileFormat = BxFileFormatDetection.GetFileFormatByExtension(path)
            If format = HexFileFormat.Unknown OrElse format = HexFileFormat.Auto Then format = HexFileFormat.Binary
            Dim bytes As Byte() = data.ReadAll()
            BxFileIO.SaveFile(path, format, bytes)
        Catch ex As Exception
            Report(ex.Message)
        End Try
    End Sub

#End Region

End Class

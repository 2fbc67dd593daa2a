Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Windows.Forms

''' <summary>
''' The process jobs a programmer runs one after the other: AddToJobQueue collects them with the
''' progress bar that shows them, StartJobQueue runs them on the calling thread (keeping the
''' windows alive between blocks) and tells the observer about each job and the end. Jobs on the
''' source chip use the source chip variant, the others the destination variant. The first failed
''' job ends the run.
''' </summary>
Public Class ProgrammerJobQueue

    Private ReadOnly mProgrammer As BXProgrammer
    Private ReadOnly mJobs As New List(Of KeyValuePair(Of BxProcessJob, BxPercentProgressBar))
    Private ReadOnly mResults As New List(Of BxJobResult)
    Private mRunning As Boolean
    Private mCancel As Boolean

    Private mSourceChipVariantID As Integer = -1
    Private mSourceChipVariantName As String = ""
    Private mDestinationChipVariantID As Integer = -1
    Private mDestinationChipVariantName As String = ""

    ''' <summary>Raised when a run ended, with its outcome.</summary>
    Public Event JobQueueFinished As EventHandler(Of JobQueueFinishedEventArgs)

    Friend Sub New(programmer As BXProgrammer)
        mProgrammer = programmer
    End Sub

    Public ReadOnly Property Programmer As BXProgrammer
        Get
            Return mProgrammer
        End Get
    End Property

    ''' <summary>The jobs waiting to run.</summary>
    Public ReadOnly Property Jobs As BxProcessJob()
        Get
            Return mJobs.ConvertAll(Function(j) j.Key).ToArray()
        End Get
    End Property

    Public ReadOnly Property IsRunning As Boolean
        Get
            Return mRunning
        End Get
    End Property

    ''' <summary>The results of the programmer jobs of the last run, in order.</summary>
    Public ReadOnly Property Results As List(Of BxJobResult)
        Get
            Return mResults
        End Get
    End Property

    ''' <summary>The failed job of the last run, or Nothing when it succeeded.</summary>
    Public ReadOnly Property LastError As BxJobResult
        Get
            Return mResults.Find(Function(r) Not r.Success)
        End Get
    End Property

    Public ReadOnly Property SourceChipVariantID As Integer
        Get
            Return mSourceChipVariantID
        End Get
    End Property

    Public ReadOnly Property DestinationChipVariantID As Integer
        Get
            Return mDestinationChipVariantID
        End Get
    End Property

    Public Sub AddToJobQueue(processJob As BxProcessJob, progressBar As BxPercentProgressBar)
        If processJob = BxProcessJob.None Then Return
        mJobs.Add(New KeyValuePair(Of BxProcessJob, BxPercentProgressBar)(processJob, progressBar))
    End Sub

    ''' <summary>The chip the read jobs work on.</summary>
    Public Sub SetSourceChipVariant(chipVariantID As Integer, chipVariantName As String)
        mSourceChipVariantID = chipVariantID
        mSourceChipVariantName = chipVariantName
    End Sub

    ''' <summary>The chip the write jobs work on.</summary>
    Public Sub SetDestinationChipVariant(chipVariantID As Integer, chipVariantName As String)
        mDestinationChipVariantID = chipVariantID
        mDestinationChipVariantName = chipVariantName
    End Sub

    ''' <summary>
    ''' Stop: the running job stops after its current block and the jobs left are dropped. With
    ''' abort False only the jobs not started yet are dropped.
    ''' </summary>
    Public Sub CancelJobQueueByStopButton(abort As Boolean)
        mCancel = True
        If abort Then mProgrammer.RequestCancel()
        If Not mRunning Then mJobs.Clear()
    End Sub

    ''' <summary>
    ''' Runs the queued jobs. chipOptions and serialNumbers are the options of the run (Nothing
    ''' takes the chip's defaults and no serial numbers). runOnce: a single job, logged as one line;
    ''' otherwise the run is logged as a node with a line per job. With showErrorDialogs a failed
    ''' run is also reported in a message box. Returns False when the queue was already running or
    ''' empty.
    ''' </summary>
    Public Function StartJobQueue(observer As IJobQueueEventObserver,
                                  logView As BxLogTreeView,
                                  chipOptions As BxChipOptionSettings,
                                  serialNumbers As SerialNumberSettings,
                                  runOnce As Boolean,
                                  productionMode As Boolean,
                                  showErrorDialogs As Boolean) As Boolean
        If mRunning OrElse mJobs.Count = 0 Then Return False
        mRunning = True
        mCancel = False
        mProgrammer.ClearCancel()
        mResults.Clear()
        Dim jobs As New List(Of KeyValuePair(Of BxProcessJob, BxPercentProgressBar))(mJobs)
        mJobs.Clear()

        Dim work As BxChipWorkData = mProgrammer.ChipWorkData
        work.SerialNumberSettings = serialNumbers
        Dim programImage As Byte() = Nothing
        Dim programmed As Boolean
        Dim success As Boolean = True
        Dim failure As BxJobResult = Nothing

        Dim runNode As TreeNode = Nothing
        If logView IsNot Nothing AndAlso Not runOnce Then
            runNode = logView.Nodes.Add(String.Format("{0:T} {1}", Date.Now, mProgrammer.ToString()))
        End If

        Try
            SetLed(BxUsbDevice.LedMode.Yellow)
            For Each entry In jobs
                If mCancel Then
                    success = False
                    failure = New BxJobResult(BxProgrammerJob.None, False, "Cancelled.")
                    Exit For
                End If
                Dim job As BxProcessJob = entry.Key
                Dim bar As BxPercentProgressBar = entry.Value
                If observer IsNot Nothing Then observer.ProcessJobStarted(Me, job)
                If bar IsNot Nothing Then
                    bar.Value = 0
                    bar.Visible = True
                End If
                Dim progress As Action(Of Integer) =
                    Sub(percent As Integer)
                        If bar IsNot Nothing Then
                            bar.Value = percent
                            bar.Refresh()
                        End If
                        Application.DoEvents()
                    End Sub

                Dim result As BxJobResult = RunProcessJob(job, chipOptions, serialNumbers, programImage, progress)
                If result Is Nothing Then Continue For
                mResults.Add(result)
                If job = BxProcessJob.ProgramChipDataWithBuffer AndAlso result.Success Then programmed = True
                Log(logView, runNode, job, result)
                If Not result.Success Then
                    success = False
                    failure = result
                    Exit For
                End If
            Next
        Catch ex As BxProgrammerException
            success = False
            failure = New BxJobResult(BxProgrammerJob.None, False, ex.Message)
            mResults.Add(failure)
            Log(logView, runNode, BxProcessJob.None, failure)
        Finally
            mRunning = False
        End Try

        If success AndAlso programmed AndAlso serialNumbers IsNot Nothing Then serialNumbers.Advance()
        SetLed(If(success, BxUsbDevice.LedMode.Green, BxUsbDevice.LedMode.Red))
        PlaySound(success)
        If Not success AndAlso showErrorDialogs AndAlso BxConstants.ShowErrors AndAlso failure IsNot Nothing Then
            BxMsgBox.ShowDialog(failure.Message)
        End If
        If observer IsNot Nothing Then observer.JobQueueFinished(Me, success)
        RaiseEvent JobQueueFinished(Me, New JobQueueFinishedEventArgs(success, failure))
        Return True
    End Function

    Private Sub SetLed(mode As BxUsbDevice.LedMode)
        If Not mProgrammer.Connected Then Return
        Try
            mProgrammer.SetLed(mode)
        Catch ex As BxProgrammerException
        End Try
    End Sub

    ''' <summary>Selects the chip of a job side and takes the run's options for it.</summary>
    Private Sub SelectChip(source As Boolean, chipOptions As BxChipOptionSettings)
        If source Then
            mProgrammer.SetChipVariant(mSourceChipVariantID, mSourceChipVariantName)
        Else
            mProgrammer.SetChipVariant(mDestinationChipVariantID, mDestinationChipVariantName)
        End If
        mProgrammer.ChipWorkData.ApplyChipOptionSettings(chipOptions)
        If mProgrammer.ChipWorkData.ChipData Is Nothing Then
            Throw New BxProgrammerException("No chip is selected.")
        End If
    End Sub

    Private Function RunProcessJob(job As BxProcessJob, chipOptions As BxChipOptionSettings, serialNumbers As SerialNumberSettings,
                                   ByRef programImage As Byte(), progress As Action(Of Integer)) As BxJobResult
        Dim work As BxChipWorkData = mProgrammer.ChipWorkData
        Dim level As Byte = If(chipOptions Is Nothing, CByte(1), chipOptions.ProtectionLevel)
        Select Case job
            Case BxProcessJob.VerifySourceChipSignature
                SelectChip(True, chipOptions)
                Return mProgrammer.RunJob(BxProgrammerJob.ReadSignatur, Nothing, level, progress)
            Case BxProcessJob.VerifyDestinationChipSignature
                SelectChip(False, chipOptions)
                Return mProgrammer.RunJob(BxProgrammerJob.ReadSignatur, Nothing, level, progress)
            Case BxProcessJob.PinConnectionTestSourceChip
                SelectChip(True, chipOptions)
                Return mProgrammer.RunJob(BxProgrammerJob.PinContactTest, Nothing, level, progress)
            Case BxProcessJob.PinConnectionTestDestinationChip
                SelectChip(False, chipOptions)
                Return mProgrammer.RunJob(BxProgrammerJob.PinContactTest, Nothing, level, progress)
            Case BxProcessJob.RemoveProtectionBits
                SelectChip(False, chipOptions)
                Return mProgrammer.RunJob(BxProgrammerJob.UnprotectChip, Nothing, level, progress)
            Case BxProcessJob.EraseChip
                SelectChip(False, chipOptions)
                Return mProgrammer.RunJob(BxProgrammerJob.EraseChip, Nothing, level, progress)
            Case BxProcessJob.CheckChipIsEmpty
                SelectChip(False, chipOptions)
                ' The blank check reads into a buffer of its own, so the read buffer stays as it is.
                Dim readBuffer As BxBinaryDocument = work.ReadDataBinaryDocument
                Dim blank As New BxBinaryDocument()
                work.ReadDataBinaryDocument = blank
                Try
                    Dim read As BxJobResult = mProgrammer.RunJob(BxProgrammerJob.ReadChip, Nothing, level, progress)
                    If Not read.Success Then Return read
                    Return mProgrammer.CheckBlank(mProgrammer.ReadImageFromBuffer(blank))
                Finally
                    work.ReadDataBinaryDocument = readBuffer
                End Try
            Case BxProcessJob.ReadChipDataIntoBuffer
                SelectChip(True, chipOptions)
                If work.ReadDataBinaryDocument Is Nothing Then work.ReadDataBinaryDocument = New BxBinaryDocument()
                Return mProgrammer.RunJob(BxProgrammerJob.ReadChip, Nothing, level, progress)
            Case BxProcessJob.ProgramChipDataWithBuffer
                SelectChip(False, chipOptions)
                programImage = mProgrammer.BuildImage(work.ProgramDataBinaryDocument, If(serialNumbers Is Nothing, Nothing, serialNumbers.GetNextSerialNumberBytes()))
                Return mProgrammer.RunJob(BxProgrammerJob.ProgramChip, programImage, level, progress)
            Case BxProcessJob.VerifyDestinationChipDataWithBuffer
                SelectChip(False, chipOptions)
                ' After programming in the same run, the data programmed (with its serial number) is verified.
                Dim image As Byte() = If(programImage, mProgrammer.BuildImage(work.ProgramDataBinaryDocument, Nothing))
                Return mProgrammer.RunJob(BxProgrammerJob.VerifyChip, image, level, progress)
            Case BxProcessJob.VerifySourceChipDataWithBuffer
                SelectChip(True, chipOptions)
                Dim reference As BxBinaryDocument = If(work.ProgramDataBinaryDocument, work.ReadDataBinaryDocument)
                Return mProgrammer.RunJob(BxProgrammerJob.VerifyChip, mProgrammer.ReadImageFromBuffer(reference), level, progress)
            Case BxProcessJob.SetProtectionBits
                SelectChip(False, chipOptions)
                Return mProgrammer.RunJob(BxProgrammerJob.ProtectChip, Nothing, level, progress)
            Case BxProcessJob.VerifyChipOptions
                SelectChip(False, chipOptions)
                Return mProgrammer.RunJob(BxProgrammerJob.VerifyChipOptions, Nothing, level, progress)
            Case BxProcessJob.ChangeSourceToDestinationChip
                If BxConstants.ShowWarnings AndAlso
                   BxMsgBox.ShowDialog("Please take the source chip out and insert the destination chip.", MessageBoxButtons.OKCancel) <> DialogResult.OK Then
                    Return New BxJobResult(BxProgrammerJob.None, False, "Cancelled.")
                End If
                Return Nothing
            Case Else
                Return Nothing
        End Select
    End Function

    Private Sub Log(logView As BxLogTreeView, runNode As TreeNode, job As BxProcessJob, result As BxJobResult)
        If logView Is Nothing Then Return
        Dim text As String = String.Format("{0}: {1} - {2}", job, If(result.Success, "OK", "failed"), result.Message)
        Dim node As TreeNode
        If runNode IsNot Nothing Then
            node = runNode.Nodes.Add(text)
            runNode.Expand()
            If Not result.Success Then runNode.ForeColor = Color.Red
        Else
            node = logView.Nodes.Add(String.Format("{0:T} {1}: {2}", Date.Now, mProgrammer.ToString(), text))
        End If
        If Not result.Success Then node.ForeColor = Color.Red
        node.EnsureVisible()
    End Sub

    Private Shared Sub PlaySound(success As Boolean)
        Dim play As Boolean = If(success, GlobalProgrammerSettings.PlaySoundProcessFinished, GlobalProgrammerSettings.PlaySoundProcessFailed)
        If Not play Then Return
        Dim path As String = If(success, GlobalProgrammerSettings.SoundProcessFinishedPath, GlobalProgrammerSettings.SoundProcessFailedPath)
        If String.IsNullOrEmpty(path) Then Return
        If Not IO.Path.IsPathRooted(path) Then path = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, path)
        If Not IO.File.Exists(path) Then Return
        Try
            Using player As New System.Media.SoundPlayer(path)
                player.Play()
            End Using
        Catch ex As Exception
        End Try
    End Sub

End Class

''' <summary>The outcome of a job queue run: success, or the failed job.</summary>
Public Class JobQueueFinishedEventArgs
    Inherits EventArgs

    Public Sub New(success As Boolean, failure As BxJobResult)
        Me.Success = success
        Me.Failure = failure
    End Sub

    Public ReadOnly Property Success As Boolean
    Public ReadOnly Property Failure As BxJobResult
End Class

Imports System.IO
Imports Bridalio.Database
Imports Bridalio.Database.BxDatabaseTypes
Imports Bridalio.Shared.CALTAVEX

''' <summary>
''' A chip programmer: the chip it works on (ChipWorkData), its job queue and the chip jobs, each
''' carried out with the chip methods of the chip database sent to the device (method byte, word
''' address and word count, then the data), with the chip's pins connected and its voltages set for
''' the job. On a BX48 a job the chip has a code snippet for runs as that snippet instead.
''' </summary>
Public MustInherit Class BXProgrammer
    Inherits BxUsbDevice

    ''' <summary>Words read per read command.</summary>
    Public Const ReadBlockWords As Integer = 256
    ''' <summary>Words programmed per command when the method programs single words.</summary>
    Public Const ProgramBlockWords As Integer = 64
    ''' <summary>The value of an erased flash byte.</summary>
    Public Const ErasedValue As Byte = &HFF

    Private ReadOnly mJobQueue As ProgrammerJobQueue
    Private ReadOnly mChipWorkData As New BxChipWorkData
    Private ReadOnly mProdControl As New BxProductionControl
    Private mCurrentProgrammerJob As JobID = JobID.NOP
    Private mCancelRequested As Boolean

    ''' <summary>Raised while a job works through the chip, with the percentage done.</summary>
    Public Event ProgressStep(sender As Object, percentDone As Integer)

    ''' <summary>Raised for each entry of the code snippet debug log.</summary>
    Public Event SnippetDebugLog As EventHandler(Of SnippetDebugLogEventArgs)

    Protected Sub New()
        mJobQueue = New ProgrammerJobQueue(Me)
    End Sub

    Public ReadOnly Property JobQueue As ProgrammerJobQueue
        Get
            Return mJobQueue
        End Get
    End Property

    Public ReadOnly Property ChipWorkData As BxChipWorkData
        Get
            Return mChipWorkData
        End Get
    End Property

    ''' <summary>The production mode settings of this programmer.</summary>
    Public ReadOnly Property ProdControl As BxProductionControl
        Get
            Return mProdControl
        End Get
    End Property

    ''' <summary>What the programmer does now; NOP when it is idle.</summary>
    Public ReadOnly Property CurrentProgrammerJob As JobID
        Get
            Return mCurrentProgrammerJob
        End Get
    End Property

    ''' <summary>
    ''' Whether the chip jobs run as code snippets (compiled programs the BX48 runs) instead of the
    ''' chip methods: only on a BX48 and only when the chip's memory has code snippet methods.
    ''' </summary>
    Public ReadOnly Property UsesCodeSnippets As Boolean
        Get
            If DeviceModel <> BxDeviceModel.BX48 Then Return False
            For Each m In mChipWorkData.ChipMemories
                If m.ChipCodeSnippetMethods.Count > 0 Then Return True
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Selects the chip variant the jobs work on; -1 (or an unknown variant) clears it. The same
    ''' variant again keeps the chip and its options.
    ''' </summary>
    Public Sub SetChipVariant(chipVariantID As Integer, chipVariantName As String)
        If chipVariantID >= 0 AndAlso mChipWorkData.ChipData IsNot Nothing AndAlso mChipWorkData.ChipData.ChipVariantID = chipVariantID Then Return
        Dim chip As BxChipData = Nothing
        If chipVariantID >= 0 Then chip = BxChipData.Load(chipVariantID)
        mChipWorkData.SetChip(chip)
        mChipWorkData.ProgrammerHardwareVersion = HardwareVersion
        mChipWorkData.ProgrammerFirmwareVersion = FirmwareVersion
    End Sub

    Friend Sub RaiseSnippetDebugLog(e As SnippetDebugLogEventArgs)
        RaiseEvent SnippetDebugLog(Me, e)
    End Sub

    ''' <summary>Asks a running job to stop after the block it works on.</summary>
    Friend Sub RequestCancel()
        mCancelRequested = True
    End Sub

    Friend Sub ClearCancel()
        mCancelRequested = False
    End Sub

    Private Sub ReportProgress(done As Long, total As Long, progress As Action(Of Integer))
        Dim percent As Integer = If(total <= 0, 100, CInt(Math.Min(100, done * 100 \ total)))
        RaiseEvent ProgressStep(Me, percent)
        If progress IsNot Nothing Then progress(percent)
        If mCancelRequested Then Throw New OperationCanceledException()
    End Sub

#Region "Auto identify"

    ''' <summary>
    ''' Reads the signature of the chip in the socket for every chip variant this programmer
    ''' supports that has one, and selects the first variant whose signature matches. False when
    ''' none matches.
    ''' </summary>
    Public Function AutoIdentifyChip() As Boolean
        Dim db As DBAccess = DBAccess.GetInstance(DataBaseEnum.ChipDB)
        Dim candidates As DataTable = db.GetDataTable(
            "SELECT DISTINCT v.ChipVariantID FROM ChipVariant v " &
            "JOIN ProgSupport ps ON ps.ChipVariantID = v.ChipVariantID " &
            "JOIN SupportState s ON s.SupportStateID = ps.SupportStateID " &
            "WHERE ps.ProgrammerID = @p0 AND s.Usable <> 0 " &
            "AND EXISTS (SELECT 1 FROM Signature sg WHERE sg.ChipVariantID = v.ChipVariantID) " &
            "ORDER BY v.ChipVariantID", ProgrammerID)
        mCurrentProgrammerJob = JobID.ReadSignature
        Try
            For Each row As DataRow In candidates.Rows
                Dim chip As BxChipData = BxChipData.Load(Convert.ToInt32(row("ChipVariantID")))
                If chip Is Nothing OrElse chip.GetMethod(ChipMethodType.ReadSigID) Is Nothing Then Continue For
                Dim result As BxJobResult = Nothing
                Try
                    result = ReadSignatureOf(chip)
                Catch ex As BxProgrammerException
                    Return False
                End Try
                If result.Success Then
                    mChipWorkData.SetChip(chip)
                    Return True
                End If
            Next
        Finally
            PowerDown()
            mCurrentProgrammerJob = JobID.NOP
        End Try
        Return False
    End Function

#End Region

#Region "Chip jobs"

    ''' <summary>
    ''' Runs one job on the selected chip. Read data goes into ChipWorkData.ReadDataBinaryDocument;
    ''' ProgramChip and VerifyChip take image, the data for the used chip area (see BuildImage).
    ''' progress gets the percentage done. Device errors come back as a failed result.
    ''' </summary>
    Friend Function RunJob(job As BxProgrammerJob, image As Byte(), protectionLevel As Byte, progress As Action(Of Integer)) As BxJobResult
        Dim chip As BxChipData = mChipWorkData.ChipData
        If chip Is Nothing Then Return New BxJobResult(job, False, "No chip is selected.")
        mChipWorkData.JobType = job
        Try
            Dim snippet As BxCodeSnippetMethod = If(UsesCodeSnippets, mChipWorkData.GetActiveJobCodeSnippetMethod(), Nothing)
            If snippet IsNot Nothing Then Return RunSnippetJob(job, snippet, image, progress)
            Select Case job
                Case BxProgrammerJob.ReadSignatur
                    mCurrentProgrammerJob = JobID.ReadSignature
                    Return ReadSignatureOf(chip)
                Case BxProgrammerJob.ReadChip
                    mCurrentProgrammerJob = JobID.ReadChip
                    Return ReadChip(progress)
                Case BxProgrammerJob.VerifyChip
                    mCurrentProgrammerJob = JobID.VerifyChip
                    Return VerifyChip(image, progress)
                Case BxProgrammerJob.ProgramChip
                    mCurrentProgrammerJob = JobID.ProgramChip
                    Return ProgramChip(image, progress)
                Case BxProgrammerJob.EraseChip
                    mCurrentProgrammerJob = JobID.EraseChip
                    Return SimpleMethod(job, ChipMethodType.EraseChip, Nothing)
                Case BxProgrammerJob.ProtectChip
                    mCurrentProgrammerJob = JobID.ProtectChip
                    Return SimpleMethod(job, ChipMethodType.ProtectChip, {protectionLevel})
                Case BxProgrammerJob.UnprotectChip
                    mCurrentProgrammerJob = JobID.UnprotectChip
                    Return SimpleMethod(job, ChipMethodType.UnprotectChip, Nothing)
                Case BxProgrammerJob.ReadChipOptions, BxProgrammerJob.VerifyChipOptions
                    mCurrentProgrammerJob = JobID.ReadChipOptions
                    Dim level As Byte
                    Dim result As BxJobResult = ReadChipOptions(level)
                    If Not result.Success OrElse job = BxProgrammerJob.ReadChipOptions Then Return result
                    If level <> protectionLevel Then
                        Return New BxJobResult(job, False, String.Format("The protection bits read {0:X2}, {1:X2} were set.", level, protectionLevel)) With {.ExpectedValue = protectionLevel, .ReadValue = level}
                    End If
                    Return New BxJobResult(job, True, String.Format("The protection bits are {0:X2}.", level))
                Case BxProgrammerJob.PinContactTest
                    mCurrentProgrammerJob = JobID.PinContactTest
                    Return PinContactTest(chip)
                Case Else
                    Return New BxJobResult(job, False, "The job " & job.ToString() & " is not supported.")
            End Select
        Catch ex As OperationCanceledException
            Return New BxJobResult(job, False, "Cancelled.")
        Catch ex As BxProgrammerException
            Return New BxJobResult(job, False, ex.Message)
        Finally
            mCurrentProgrammerJob = JobID.NOP
        End Try
    End Function

    ''' <summary>
    ''' Runs a job as the chip's code snippet: compiled with the parameters of the chip and job, and
    ''' image (the data to program or verify) as its input values. The values it stores are the
    ''' words of the active memory's used area: a read puts them into the buffer, a verify compares
    ''' them with image.
    ''' </summary>
    Private Function RunSnippetJob(job As BxProgrammerJob, snippet As BxCodeSnippetMethod, image As Byte(), progress As Action(Of Integer)) As BxJobResult
        If job = BxProgrammerJob.ReadChip AndAlso mChipWorkData.ReadDataBinaryDocument Is Nothing Then Return New BxJobResult(job, False, "There is no buffer to read into.")
        If job = BxProgrammerJob.VerifyChip AndAlso image Is Nothing Then Return New BxJobResult(job, False, "There is no data to verify against.")
        Dim csDs As New BxCodeSnippetDataSet With {.CodeSnippetID = snippet.CodeSnippetID, .ChipWorkData = mChipWorkData}
        If Not csDs.Compile(snippet.Code, snippet.Name) Then
            Return New BxJobResult(job, False, String.Format("The code snippet {0} does not compile: {1} in line {2}.", snippet.Name, csDs.CompilerError, csDs.ErrorLine))
        End If
        Dim words As List(Of Long)
        Try
            words = RunCodeSnippet(csDs, If(image Is Nothing, Nothing, Array.ConvertAll(image, Function(b) CLng(b))))
        Finally
            PowerDown()
        End Try
        ReportProgress(1, 1, progress)
        Dim memory As BxChipMemory = mChipWorkData.GetActivChipMemory()
        Dim data As New List(Of Byte)
        For Each w In words
            For k As Integer = 0 To memory.BytesPerWord - 1
                data.Add(CByte((w >> (8 * k)) And &HFF))
            Next
        Next
        Dim first As Long = memory.UserSettings.ChipMemoryFirstUsedWordAddress
        Select Case job
            Case BxProgrammerJob.ReadChip
                WriteToBuffer(mChipWorkData.ReadDataBinaryDocument, memory, first, data.ToArray())
                Return New BxJobResult(job, True, String.Format("{0} words read ({1}).", words.Count, snippet.Name))
            Case BxProgrammerJob.VerifyChip
                For i As Integer = 0 To image.Length - 1
                    Dim value As Byte = If(i < data.Count, data(i), CByte(0))
                    If i >= data.Count OrElse value <> image(i) Then
                        Dim wordAddress As Long = first + i \ memory.BytesPerWord
                        Return New BxJobResult(job, False, String.Format("Verify error at address {0:X}: {1:X2} read, {2:X2} expected.", wordAddress, value, image(i))) With {
                            .ErrorAddress = wordAddress, .ExpectedValue = image(i), .ReadValue = value}
                    End If
                Next
                Return New BxJobResult(job, True, "The chip matches the data.")
            Case Else
                Return New BxJobResult(job, True, snippet.Name & " done.")
        End Select
    End Function

    ''' <summary>Connects the chip's pins and sets the voltages of the running job.</summary>
    Private Sub PowerUp(chip As BxChipData, mode As BxPinConnectMode)
        ConnectPins(chip.PinModes, chip.PinCount)
        Dim v As New BxProgrammerVoltages(chip, mChipWorkData.JobType, mChipWorkData.VerifyRunning, mode)
        SetVoltages(v.VPP, v.VHH, v.VCC, v.VCCIO, 0)
    End Sub

    ''' <summary>Switches the chip's supplies and pin drivers off.</summary>
    Friend Sub PowerDown()
        If Not Connected Then Return
        Try
            DeactivatePinDriver(True)
        Catch ex As BxProgrammerException
        End Try
    End Sub

    ''' <summary>
    ''' Command &amp;H78: tells the device the method that follows (method byte, wait time, page size,
    ''' data polling, mode bits and serial instructions).
    ''' </summary>
    Private Sub SetupMethod(method As BxMethod)
        Dim frame As New List(Of Byte) From {&H78, method.MethodByte,
            CByte((method.WaitTime >> 8) And &HFF), CByte(method.WaitTime And &HFF),
            CByte((method.PageBytes >> 8) And &HFF), CByte(method.PageBytes And &HFF),
            If(method.DataPolling, CByte(1), CByte(0)),
            CByte((method.MaxPollingTime >> 8) And &HFF), CByte(method.MaxPollingTime And &HFF),
            CByte(method.ModeBits.Length)}
        frame.AddRange(method.ModeBits)
        frame.Add(CByte(method.SequenceBytes.Length))
        frame.AddRange(method.SequenceBytes)
        DeviceCommand(frame.ToArray())
    End Sub

    ''' <summary>A method frame: method byte, word address and word count (high byte first), then data.</summary>
    Private Shared Function MethodFrame(methodByte As Byte, address As Long, count As Integer, data As Byte()) As Byte()
        Dim frame As New List(Of Byte) From {methodByte,
            CByte((address >> 24) And &HFF), CByte((address >> 16) And &HFF), CByte((address >> 8) And &HFF), CByte(address And &HFF),
            CByte((count >> 8) And &HFF), CByte(count And &HFF)}
        If data IsNot Nothing Then frame.AddRange(data)
        Return frame.ToArray()
    End Function

    Private Function GetMethod(chip As BxChipData, methodType As ChipMethodType) As BxMethod
        Dim method As BxMethod = chip.GetMethod(methodType)
        If method Is Nothing Then Throw New BxProgrammerException(String.Format("The chip {0} has no method for this job.", chip.FullName))
        Return method
    End Function

    ''' <summary>Reads count words at address with the read method; the answer is the method byte and the data.</summary>
    Private Function ReadWords(method As BxMethod, address As Long, count As Integer, bytesPerWord As Integer) As Byte()
        Dim reply As Byte() = Transfer(BxUsbPipes.MethodDataOut, BxUsbPipes.ReadDataIn, MethodFrame(method.MethodByte, address, count, Nothing), 1 + count * bytesPerWord)
        If reply(0) <> method.MethodByte OrElse reply.Length <> 1 + count * bytesPerWord Then
            Throw New BxProgrammerException(String.Format("The programmer {0} answered the read at {1:X} wrongly.", DeviceName, address))
        End If
        Dim data(count * bytesPerWord - 1) As Byte
        Array.Copy(reply, 1, data, 0, data.Length)
        Return data
    End Function

    ''' <summary>A method that answers its method byte and &amp;H5A when done (erase, protect, unprotect, program).</summary>
    Private Function RunMethod(method As BxMethod, address As Long, count As Integer, data As Byte()) As Boolean
        Dim reply As Byte() = Transfer(BxUsbPipes.MethodDataOut, BxUsbPipes.ReadDataIn, MethodFrame(method.MethodByte, address, count, data), 2)
        Return reply.Length >= 2 AndAlso reply(0) = method.MethodByte AndAlso reply(1) = CommandDone
    End Function

    Private Function ReadSignatureOf(chip As BxChipData) As BxJobResult
        Dim job As BxProgrammerJob = BxProgrammerJob.ReadSignatur
        If chip.Signature.Count = 0 Then Return New BxJobResult(job, True, "The chip has no signature to check.")
        Dim method As BxMethod = GetMethod(chip, ChipMethodType.ReadSigID)
        mChipWorkData.JobType = job
        Try
            PowerUp(chip, BxPinConnectMode.Standard)
            SetupMethod(method)
            For Each sig In chip.Signature
                Dim value As Byte = ReadWords(method, sig.Address, 1, 1)(0)
                If value <> sig.Data Then
                    Return New BxJobResult(job, False, String.Format("Wrong signature at {0:X}: {1:X2} read, {2:X2} expected for {3}.", sig.Address, value, sig.Data, chip.FullName)) With {
                        .ErrorAddress = sig.Address, .ExpectedValue = sig.Data, .ReadValue = value}
                End If
            Next
        Finally
            PowerDown()
        End Try
        Return New BxJobResult(job, True, "The signature of " & chip.FullName & " matches.")
    End Function

    Private Function ReadChip(progress As Action(Of Integer)) As BxJobResult
        Dim chip As BxChipData = mChipWorkData.ChipData
        Dim target As BxBinaryDocument = mChipWorkData.ReadDataBinaryDocument
        If target Is Nothing Then Return New BxJobResult(BxProgrammerJob.ReadChip, False, "There is no buffer to read into.")
        Dim method As BxMethod = GetMethod(chip, ChipMethodType.ReadChip)
        Dim total As Long = TotalUsedWords()
        Dim done As Long
        Try
            PowerUp(chip, BxPinConnectMode.Standard)
            SetupMethod(method)
            For Each memory In UsedMemories()
                Dim u = memory.UserSettings
                Dim address As Long = u.ChipMemoryFirstUsedWordAddress
                Do While address <= u.ChipMemoryLastUsedWordAddress
                    Dim count As Integer = CInt(Math.Min(ReadBlockWords, u.ChipMemoryLastUsedWordAddress - address + 1))
                    Dim data As Byte() = ReadWords(method, address, count, memory.BytesPerWord)
                    WriteToBuffer(target, memory, address, data)
                    address += count
                    done += count
                    ReportProgress(done, total, progress)
                Loop
            Next
        Finally
            PowerDown()
        End Try
        Return New BxJobResult(BxProgrammerJob.ReadChip, True, String.Format("{0} words read.", done))
    End Function

    ''' <summary>
    ''' Reads the chip and compares it with image; the first difference fails the job with its
    ''' chip word address. Runs once per selected verify voltage (minimal, nominal, maximal) and
    ''' GlobalProgrammerSettings.VerifyNum times each.
    ''' </summary>
    Private Function VerifyChip(image As Byte(), progress As Action(Of Integer)) As BxJobResult
        Dim chip As BxChipData = mChipWorkData.ChipData
        If image Is Nothing Then Return New BxJobResult(BxProgrammerJob.VerifyChip, False, "There is no data to verify against.")
        Dim method As BxMethod = GetMethod(chip, ChipMethodType.ReadChip)
        Dim levels As New List(Of BxVerifyVoltages)
        If GlobalProgrammerSettings.RunVerifyMin Then levels.Add(BxVerifyVoltages.Min)
        If GlobalProgrammerSettings.RunVerifyNominal OrElse levels.Count = 0 AndAlso Not GlobalProgrammerSettings.RunVerifyMax Then levels.Add(BxVerifyVoltages.Nominal)
        If GlobalProgrammerSettings.RunVerifyMax Then levels.Add(BxVerifyVoltages.Max)
        Dim passes As Long = Math.Max(1, GlobalProgrammerSettings.VerifyNum)
        Dim total As Long = TotalUsedWords() * levels.Count * passes
        Dim done As Long
        Try
            For Each level In levels
                mChipWorkData.VerifyRunning = level
                For pass As Long = 1 To passes
                    PowerUp(chip, BxPinConnectMode.Standard)
                    SetupMethod(method)
                    Dim imageOffset As Long = 0
                    For Each memory In UsedMemories()
                        Dim u = memory.UserSettings
                        Dim bpw As Integer = memory.BytesPerWord
                        Dim address As Long = u.ChipMemoryFirstUsedWordAddress
                        Do While address <= u.ChipMemoryLastUsedWordAddress
                            Dim count As Integer = CInt(Math.Min(ReadBlockWords, u.ChipMemoryLastUsedWordAddress - address + 1))
                            Dim data As Byte() = ReadWords(method, address, count, bpw)
                            For i As Integer = 0 To data.Length - 1
                                Dim expected As Byte = image(CInt(imageOffset + i))
                                If data(i) <> expected Then
                                    Dim wordAddress As Long = address + i \ bpw
                                    Return New BxJobResult(BxProgrammerJob.VerifyChip, False,
                                        String.Format("Verify error at address {0:X} ({1}): {2:X2} read, {3:X2} expected.", wordAddress, level, data(i), expected)) With {
                                        .ErrorAddress = wordAddress, .ExpectedValue = expected, .ReadValue = data(i)}
                                End If
                            Next
                            imageOffset += data.Length
                            address += count
                            done += count
                            ReportProgress(done, total, progress)
                        Loop
                    Next
                    PowerDown()
                Next
            Next
        Finally
            mChipWorkData.VerifyRunning = BxVerifyVoltages.Nominal
            PowerDown()
        End Try
        Return New BxJobResult(BxProgrammerJob.VerifyChip, True, "The chip matches the data.")
    End Function

    ''' <summary>
    ''' Programs image into the used area, in pages of the method's page size (or blocks of
    ''' ProgramBlockWords for single-word methods). Pages that hold only erased bytes are left out.
    ''' </summary>
    Private Function ProgramChip(image As Byte(), progress As Action(Of Integer)) As BxJobResult
        Dim chip As BxChipData = mChipWorkData.ChipData
        If image Is Nothing Then Return New BxJobResult(BxProgrammerJob.ProgramChip, False, "There is no data to program.")
        Dim method As BxMethod = GetMethod(chip, ChipMethodType.ProgramChip)
        Dim pageWords As Integer = If(method.PageBytes > 1, method.PageBytes, ProgramBlockWords)
        Dim total As Long = TotalUsedWords()
        Dim done As Long
        Dim firstTransfer As Boolean = True
        Try
            PowerUp(chip, BxPinConnectMode.Standard)
            SetupMethod(method)
            Dim imageOffset As Long = 0
            For Each memory In UsedMemories()
                Dim u = memory.UserSettings
                Dim bpw As Integer = memory.BytesPerWord
                Dim address As Long = u.ChipMemoryFirstUsedWordAddress
                Do While address <= u.ChipMemoryLastUsedWordAddress
                    ' Pages start at multiples of the page size, so the first one may be shorter.
                    Dim pageEnd As Long = (address \ pageWords + 1) * pageWords - 1
                    Dim count As Integer = CInt(Math.Min(pageEnd, u.ChipMemoryLastUsedWordAddress) - address + 1)
                    Dim data(count * bpw - 1) As Byte
                    Array.Copy(image, imageOffset, data, 0, data.Length)
                    If Array.Exists(data, Function(b) b <> ErasedValue) Then
                        If Not RunMethod(method, address, count, data) Then
                            Return New BxJobResult(BxProgrammerJob.ProgramChip, False, String.Format("Programming failed at address {0:X}.", address)) With {.ErrorAddress = address}
                        End If
                        If firstTransfer AndAlso GlobalProgrammerSettings.DebugMsgBoxAfterFirstTransfer Then
                            Bridalio.Windows.Forms.BxMsgBox.ShowDialog(String.Format("First block sent: address {0:X}, {1} words.", address, count))
                        End If
                        firstTransfer = False
                    End If
                    imageOffset += data.Length
                    address += count
                    done += count
                    ReportProgress(done, total, progress)
                Loop
            Next
        Finally
            PowerDown()
        End Try
        Return New BxJobResult(BxProgrammerJob.ProgramChip, True, String.Format("{0} words programmed.", done))
    End Function

    Private Function SimpleMethod(job As BxProgrammerJob, methodType As ChipMethodType, data As Byte()) As BxJobResult
        Dim chip As BxChipData = mChipWorkData.ChipData
        Dim method As BxMethod = GetMethod(chip, methodType)
        Try
            PowerUp(chip, BxPinConnectMode.Standard)
            SetupMethod(method)
            If Not RunMethod(method, 0, If(data Is Nothing, 0, data.Length), data) Then
                Return New BxJobResult(job, False, String.Format("{0} failed on {1}.", method.Name, chip.FullName))
            End If
        Finally
            PowerDown()
        End Try
        Return New BxJobResult(job, True, method.Name & " done.")
    End Function

    Private Function ReadChipOptions(ByRef level As Byte) As BxJobResult
        Dim chip As BxChipData = mChipWorkData.ChipData
        Dim method As BxMethod = GetMethod(chip, ChipMethodType.ReadChipOptions)
        Try
            PowerUp(chip, BxPinConnectMode.Standard)
            SetupMethod(method)
            level = ReadWords(method, 0, 1, 1)(0)
        Finally
            PowerDown()
        End Try
        Return New BxJobResult(BxProgrammerJob.ReadChipOptions, True, String.Format("The protection bits are {0:X2}.", level)) With {.ReadValue = level}
    End Function

    Private Function PinContactTest(chip As BxChipData) As BxJobResult
        Dim pins As Integer = If(chip.PinCount > 0, chip.PinCount, BxProgrammerUtilities.GetSocketPinCount(DeviceModel))
        Dim missing As List(Of Integer)
        Try
            ConnectPins(chip.PinModes, pins)
            missing = TestPinContacts(pins)
        Finally
            PowerDown()
        End Try
        If missing.Count > 0 Then
            Return New BxJobResult(BxProgrammerJob.PinContactTest, False, "No contact at pin(s) " & String.Join(", ", missing) & ". Please check the chip in the socket.") With {.ErrorAddress = missing(0)}
        End If
        Return New BxJobResult(BxProgrammerJob.PinContactTest, True, "All " & pins & " pins have contact.")
    End Function

    ''' <summary>Checks the data just read: every byte has to be erased (FF). The first other byte fails with its address.</summary>
    Friend Function CheckBlank(read As Byte()) As BxJobResult
        Dim offset As Long = 0
        For Each memory In UsedMemories()
            Dim u = memory.UserSettings
            Dim byteCount As Long = u.UsedWordCount * memory.BytesPerWord
            For i As Long = 0 To byteCount - 1
                If read(CInt(offset + i)) <> ErasedValue Then
                    Dim wordAddress As Long = u.ChipMemoryFirstUsedWordAddress + i \ memory.BytesPerWord
                    Return New BxJobResult(BxProgrammerJob.ReadChip, False, String.Format("The chip is not empty: {0:X2} at address {1:X}.", read(CInt(offset + i)), wordAddress)) With {
                        .ErrorAddress = wordAddress, .ExpectedValue = ErasedValue, .ReadValue = read(CInt(offset + i))}
                End If
            Next
            offset += byteCount
        Next
        Return New BxJobResult(BxProgrammerJob.ReadChip, True, "The chip is empty.")
    End Function

#End Region

#Region "Buffer mapping"

    Friend Function UsedMemories() As List(Of BxChipMemory)
        Dim result As New List(Of BxChipMemory)
        For Each m In mChipWorkData.ChipMemories
            If m.UserSettings.UseChipMemory Then result.Add(m)
        Next
        Return result
    End Function

    Private Function TotalUsedWords() As Long
        Dim total As Long
        For Each m In UsedMemories()
            total += m.UserSettings.UsedWordCount
        Next
        Return total
    End Function

    ''' <summary>
    ''' The buffer byte that holds byte b of the used area of a memory: the used area starts at the
    ''' memory's first used buffer word, and the split option takes every byte, every second or
    ''' every fourth one.
    ''' </summary>
    Private Function BufferPosition(memory As BxChipMemory, b As Long) As Long
        Dim start As Long = memory.UserSettings.BufferFirstUsedWordAddress * memory.BytesPerWord
        Select Case mChipWorkData.ChipWorkDataSettings.SplitOption
            Case BxSplitOptions.Even : Return start + b * 2
            Case BxSplitOptions.Odd : Return start + b * 2 + 1
            Case BxSplitOptions.FirstFromFour : Return start + b * 4
            Case BxSplitOptions.SecondFromFour : Return start + b * 4 + 1
            Case BxSplitOptions.ThirdFromFour : Return start + b * 4 + 2
            Case BxSplitOptions.FourthFromFour : Return start + b * 4 + 3
            Case Else : Return start + b
        End Select
    End Function

    ''' <summary>Word bytes are kept in the buffer in the byte order set for 16-bit chips; the chip takes them low byte first.</summary>
    Private Shared Function SwapWords(data As Byte(), bytesPerWord As Integer) As Byte()
        If bytesPerWord < 2 OrElse GlobalProgrammerSettings.ByteOrderAt16BitChips <> Bridalio.Shared.BxTypes.BxByteOrder.BigEndian Then Return data
        Dim result(data.Length - 1) As Byte
        For w As Integer = 0 To data.Length \ bytesPerWord - 1
            For k As Integer = 0 To bytesPerWord - 1
                result(w * bytesPerWord + k) = data(w * bytesPerWord + bytesPerWord - 1 - k)
            Next
        Next
        Return result
    End Function

    ''' <summary>Puts words read from the chip at their buffer positions.</summary>
    Private Sub WriteToBuffer(target As BxBinaryDocument, memory As BxChipMemory, address As Long, data As Byte())
        data = SwapWords(data, memory.BytesPerWord)
        Dim first As Long = (address - memory.UserSettings.ChipMemoryFirstUsedWordAddress) * memory.BytesPerWord
        If mChipWorkData.ChipWorkDataSettings.SplitOption = BxSplitOptions.All Then
            WriteAt(target, BufferPosition(memory, first), data)
        Else
            For i As Integer = 0 To data.Length - 1
                WriteAt(target, BufferPosition(memory, first + i), {data(i)})
            Next
        End If
    End Sub

    ''' <summary>Overwrites bytes of a document at position, growing it (with its fill value) as needed.</summary>
    Friend Shared Sub WriteAt(target As BxBinaryDocument, position As Long, data As Byte())
        Dim length As Long = target.Length
        If position > length Then
            target.Seek(length, SeekOrigin.Begin)
            target.Insert(ErasedValue, position - length)
            length = position
        End If
        Dim overwrite As Integer = CInt(Math.Max(0, Math.Min(data.Length, length - position)))
        If overwrite > 0 Then
            target.Seek(position, SeekOrigin.Begin)
            target.Write(data, 0, overwrite)
        End If
        If overwrite < data.Length Then
            target.Seek(position + overwrite, SeekOrigin.Begin)
            target.Insert(data, overwrite, data.Length - overwrite)
        End If
    End Sub

    ''' <summary>
    ''' The data for the used chip area from a document, memory after memory, in chip order: bytes
    ''' beyond the document are GlobalProgrammerSettings.FillUnusedBytesWith, or with
    ''' MirrorBufferDataOnHigherChipAddressLines the document's data again. A serial number is put
    ''' at its chip address.
    ''' </summary>
    Friend Function BuildImage(source As BxBinaryDocument, serialNumber As Byte()) As Byte()
        Dim total As Long
        For Each m In UsedMemories()
            total += m.UserSettings.UsedWordCount * m.BytesPerWord
        Next
        Dim image(CInt(total) - 1) As Byte
        Dim sourceLength As Long = If(source Is Nothing, 0, source.Length)
        Dim offset As Long = 0
        For Each memory In UsedMemories()
            Dim count As Long = memory.UserSettings.UsedWordCount * memory.BytesPerWord
            Dim raw(CInt(count) - 1) As Byte
            Dim bufferStart As Long = BufferPosition(memory, 0)
            Dim available As Long = 0
            If mChipWorkData.ChipWorkDataSettings.SplitOption = BxSplitOptions.All Then
                available = ReadFully(source, bufferStart, raw, CInt(Math.Max(0, Math.Min(count, sourceLength - bufferStart))))
            Else
                For i As Long = 0 To count - 1
                    Dim pos As Long = BufferPosition(memory, i)
                    If pos >= sourceLength OrElse ReadFully(source, pos, raw, 1, CInt(i)) = 0 Then Exit For
                    available = i + 1
                Next
            End If
            For i As Long = available To count - 1
                If GlobalProgrammerSettings.MirrorBufferDataOnHigherChipAddressLines AndAlso available > 0 Then
                    raw(CInt(i)) = raw(CInt(i Mod available))
                Else
                    raw(CInt(i)) = GlobalProgrammerSettings.FillUnusedBytesWith
                End If
            Next
            raw = SwapWords(raw, memory.BytesPerWord)
            Array.Copy(raw, 0, image, offset, count)
            offset += count
        Next
        If serialNumber IsNot Nothing AndAlso mChipWorkData.SerialNumberSettings IsNot Nothing Then
            Dim chipAddress As Long = mChipWorkData.SerialNumberSettings.ChipAddressStartSerialNumberFromGenerator
            Dim memoryOffset As Long = 0
            For Each memory In UsedMemories()
                Dim u = memory.UserSettings
                If chipAddress >= u.ChipMemoryFirstUsedWordAddress AndAlso chipAddress <= u.ChipMemoryLastUsedWordAddress Then
                    Dim at As Long = memoryOffset + (chipAddress - u.ChipMemoryFirstUsedWordAddress) * memory.BytesPerWord
                    For i As Integer = 0 To serialNumber.Length - 1
                        If at + i < memoryOffset + u.UsedWordCount * memory.BytesPerWord Then image(CInt(at + i)) = serialNumber(i)
                    Next
                    Exit For
                End If
                memoryOffset += u.UsedWordCount * memory.BytesPerWord
            Next
        End If
        Return image
    End Function

    ''' <summary>Reads count bytes of a document at position into buffer at offset; returns the number read.</summary>
    Friend Shared Function ReadFully(source As BxBinaryDocument, position As Long, buffer As Byte(), count As Integer, Optional offset As Integer = 0) As Integer
        If source Is Nothing OrElse count <= 0 Then Return 0
        source.Seek(position, SeekOrigin.Begin)
        Dim done As Integer = 0
        Do While done < count
            Dim n As Integer = source.Read(buffer, offset + done, count - done)
            If n <= 0 Then Exit Do
            done += n
        Loop
        Return done
    End Function

    ''' <summary>The bytes of the used chip area as they lie in a document read before (for the read mode's own verify).</summary>
    Friend Function ReadImageFromBuffer(source As BxBinaryDocument) As Byte()
        Return BuildImage(source, Nothing)
    End Function

#End Region

End Class

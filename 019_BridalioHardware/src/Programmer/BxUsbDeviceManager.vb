Imports System.IO
Imports System.Reflection
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Windows.Forms

''' <summary>
''' The connected programmers and testers. UpdateProgrammerCollection finds them: the atmusb devices
''' (\\.\atmusb-N, Windows), the devices libusb finds (Nix.BxNixUsbConnection) and, when the
''' environment variable BXPROG_SIMULATOR names its assembly, the simulated programmers of
''' stubs/SimulatedProgrammer. A programmer stays the same object while it stays connected.
''' Observers (IObserver) are told when the list changed.
''' </summary>
Public Class BxUsbDeviceManager

    ''' <summary>The environment variable that names the simulated programmer's assembly (a path, or a file beside the program).</summary>
    Public Const SimulatorVariable As String = "BXPROG_SIMULATOR"

    Private Const MaxAtmusbChannels As Integer = 16

    Private Shared ReadOnly mSingleton As New BxUsbDeviceManager

    Private ReadOnly mProgrammers As New List(Of BXProgrammer)
    Private ReadOnly mTesters As New List(Of BxUsbDeviceBXT48)
    Private ReadOnly mObservers As New List(Of IObserver)
    Private mProgrammerSpecificSettings As ProcessControl.ProcessControlSettings()
    Private mOperatorLocked As Boolean

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Singleton As BxUsbDeviceManager
        Get
            Return mSingleton
        End Get
    End Property

    ''' <summary>The number of connected programmers.</summary>
    Public ReadOnly Property Count As Integer
        Get
            Return mProgrammers.Count
        End Get
    End Property

    Public ReadOnly Property CountProgrammer As Integer
        Get
            Return mProgrammers.Count
        End Get
    End Property

    ''' <summary>The programmer at an index (0 to Count - 1); Nothing outside.</summary>
    Public Function GetProgrammerFromCollection(index As Integer) As BXProgrammer
        If index < 0 OrElse index >= mProgrammers.Count Then Return Nothing
        Return mProgrammers(index)
    End Function

    ''' <summary>The programmer with a serial number; Nothing when none has it.</summary>
    Public Function GetProgrammerFromCollection(serialNumber As String) As BXProgrammer
        Return mProgrammers.Find(Function(p) String.Equals(p.SerialNumber, serialNumber, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>The first connected BXT48 tester; Nothing when none is.</summary>
    Public ReadOnly Property BXT48 As BXT48
        Get
            For Each t In mTesters
                If TypeOf t Is BXT48 Then Return DirectCast(t, BXT48)
            Next
            Return Nothing
        End Get
    End Property

    Public Sub AddObserver(observer As IObserver)
        If observer IsNot Nothing AndAlso Not mObservers.Contains(observer) Then mObservers.Add(observer)
    End Sub

    Public Sub RemoveObserver(observer As IObserver)
        mObservers.Remove(observer)
    End Sub

#Region "Finding the devices"

    ''' <summary>
    ''' Looks for the connected devices: programmers no longer connected are dropped, new ones added.
    ''' Observers are told when the list changed.
    ''' </summary>
    Public Sub UpdateProgrammerCollection()
        Dim before As New List(Of BXProgrammer)(mProgrammers)

        ' Devices that are gone, or no longer answer as themselves, are dropped.
        mProgrammers.RemoveAll(Function(p) Not p.Connected OrElse Not StillValid(p))
        mTesters.RemoveAll(Function(t) Not t.Connected OrElse Not StillValid(t))

        For Each connection In GetSimulatedConnections()
            AddDevice(connection, Sub(d) d.SetupUsbConnection(connection))
        Next
        For Each connection In Nix.BxNixUsbConnection.GetConnectedDevices()
            AddDevice(connection, Sub(d) d.InitializeDevice(connection))
        Next
        For channel As Integer = 0 To MaxAtmusbChannels - 1
            Dim handle As IntPtr = BxUsbConnectionAT89C5130.OpenDevice(channel)
            If handle = IntPtr.Zero Then Continue For
            Dim connection As New BxUsbConnectionAT89C5130(handle)
            Dim desc = connection.DEVGetDesc()
            Dim model As BxDeviceModel = If(desc.VendId = &H3EB AndAlso desc.ProdId = &H2FFD, BxDeviceModel.AT89C5130Bootloader, BxUsbDeviceUtilities.GetDeviceModelFromProductId(desc.ProdId))
            Dim ch As Integer = channel
            If Not AddDevice(connection, Sub(d)
                                             d.SetUsbChannelNumber(CByte(ch))
                                             d.SetupUsbDevice(model, handle, ch, Nothing)
                                         End Sub) Then connection.Close()
        Next

        ApplyProgrammerSpecificSettings()
        If before.Count <> mProgrammers.Count OrElse Not before.TrueForAll(Function(p) mProgrammers.Contains(p)) Then
            For Each o In mObservers.ToArray()
                o.Notify(Me)
            Next
        End If
    End Sub

    Private Shared Function StillValid(device As BxUsbDeviceBXT48) As Boolean
        Try
            Return device.TestIfDeviceIsStillValid()
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets up a device on a connection unless it is already known (same serial number and model).
    ''' Returns True when the device was added.
    ''' </summary>
    Private Function AddDevice(connection As IBxUsbConnection, setup As Action(Of BxUsbDeviceBXT48)) As Boolean
        Dim model As BxDeviceModel
        Dim desc = connection.DEVGetDesc()
        If desc.VendId = &H3EB AndAlso desc.ProdId = &H2FFD Then
            model = BxDeviceModel.AT89C5130Bootloader
        Else
            model = BxUsbDeviceUtilities.GetDeviceModelFromProductId(desc.ProdId)
        End If
        Dim serial As String = connection.GetDeviceSerialNumber()
        If mProgrammers.Exists(Function(p) p.UsbConnection Is connection OrElse (p.DeviceModel = model AndAlso p.SerialNumber = serial AndAlso Not String.IsNullOrEmpty(serial))) Then Return False
        If mTesters.Exists(Function(t) t.UsbConnection Is connection OrElse (t.DeviceModel = model AndAlso t.SerialNumber = serial AndAlso Not String.IsNullOrEmpty(serial))) Then Return False

        Dim device As BxUsbDeviceBXT48
        Select Case model
            Case BxDeviceModel.BXT48 : device = New BXT48()
            Case BxDeviceModel.BXT1 : device = New BXT1()
            Case BxDeviceModel.BX32, BxDeviceModel.BX32P, BxDeviceModel.BX40, BxDeviceModel.BX48, BxDeviceModel.AT89C5130Bootloader
                device = New BxProgrammerBX3248()
            Case Else
                Return False
        End Select
        Try
            setup(device)
        Catch ex As NotSupportedException
            Return False
        Catch ex As BxProgrammerException
            Return False
        End Try
        If Not device.Connected Then Return False
        If device.DeviceSeries = BxDeviceSeries.BxTester Then
            mTesters.Add(device)
        ElseIf BxProgrammerLock.IsProgrammerAllowed(device.SerialNumber) Then
            mProgrammers.Add(DirectCast(device, BXProgrammer))
        Else
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The connections of the simulated programmer when BXPROG_SIMULATOR names its assembly: every
    ''' public IBxUsbConnection type of it with a Shared GetConnectedDevices function gives its
    ''' devices. None without the variable.
    ''' </summary>
    Private Shared Function GetSimulatedConnections() As List(Of IBxUsbConnection)
        Dim result As New List(Of IBxUsbConnection)
        Dim path As String = System.Environment.GetEnvironmentVariable(SimulatorVariable)
        If String.IsNullOrEmpty(path) Then Return result
        If Not IO.Path.IsPathRooted(path) Then path = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, path)
        If Not File.Exists(path) Then Return result
        Dim asm As Assembly = Assembly.LoadFrom(path)
        For Each t As Type In asm.GetExportedTypes()
            If t.IsAbstract OrElse Not GetType(IBxUsbConnection).IsAssignableFrom(t) Then Continue For
            Dim getDevices As MethodInfo = t.GetMethod("GetConnectedDevices", BindingFlags.Public Or BindingFlags.Static, Nothing, Type.EmptyTypes, Nothing)
            If getDevices Is Nothing Then Continue For
            For Each c As Object In DirectCast(getDevices.Invoke(Nothing, Nothing), IEnumerable)
                Dim connection As IBxUsbConnection = TryCast(c, IBxUsbConnection)
                If connection IsNot Nothing Then result.Add(connection)
            Next
        Next
        Return result
    End Function

#End Region

    ''' <summary>
    ''' Whether a programmer can start a job: selected, still connected and idle. Otherwise, with
    ''' showErrors, the user is told (no programmer connected, or please choose a connected one).
    ''' </summary>
    Public Function CheckIfProgrammerIsReady(programmer As BXProgrammer, showErrors As Boolean) As Boolean
        Dim message As String = Nothing
        If programmer Is Nothing Then
            message = If(Count = 0, StringProvider.Strings.Programmer.NoBridalioProgrammerDetected, StringProvider.Strings.Programmer.PleaseChooseAConnectedProgrammer)
        ElseIf Not programmer.Connected OrElse Not StillValid(programmer) Then
            UpdateProgrammerCollection()
            message = If(Count = 0, StringProvider.Strings.Programmer.NoBridalioProgrammerDetected, StringProvider.Strings.Programmer.PleaseChooseAConnectedProgrammer)
        ElseIf programmer.JobQueue.IsRunning Then
            Return False
        Else
            Return True
        End If
        If showErrors AndAlso BxConstants.ShowErrors Then BxMsgBox.ShowDialog(message)
        Return False
    End Function

#Region "Production mode"

    ''' <summary>The production control list that shows the programmers in production mode.</summary>
    Public Property ProductionControlList As BxProductionControlList

    Public Property ProductionControlSpecifyChipEnabled As Boolean
    Public Property ProductionControlSpecifyFileEnabled As Boolean
    Public Property ProductionControlSpecifyOptionsEnabled As Boolean

    Private mNotSpecificChipVariantID As Integer = -1
    Private mNotSpecificFileName As String = ""

    ''' <summary>
    ''' The settings of each programmer (by its index) for production mode with programmer specific
    ''' chips, files or options; a Nothing entry keeps the programmer's settings.
    ''' </summary>
    Public Sub SetProgrammerSpecificSettings(settings As ProcessControl.ProcessControlSettings())
        mProgrammerSpecificSettings = settings
        ApplyProgrammerSpecificSettings()
    End Sub

    Private Sub ApplyProgrammerSpecificSettings()
        For i As Integer = 0 To mProgrammers.Count - 1
            Dim p As BXProgrammer = mProgrammers(i)
            Dim s As ProcessControl.ProcessControlSettings = Nothing
            If mProgrammerSpecificSettings IsNot Nothing AndAlso i < mProgrammerSpecificSettings.Length Then s = mProgrammerSpecificSettings(i)
            If s IsNot Nothing Then
                p.ProdControl.ProgrammerSpecificChipVariantID = s.DestinationChipVariantID
                p.ProdControl.ProgrammerSpecificChipName = s.DestinationChipName
                p.ProdControl.ProgrammerSpecificFileName = s.FileName
                p.ProdControl.ProgrammerSpecificChipOptions = s.ChipOptionSettings
            ElseIf p.ProdControl.ProgrammerSpecificChipVariantID = -1 Then
                p.ProdControl.ProgrammerSpecificChipVariantID = mNotSpecificChipVariantID
                p.ProdControl.ProgrammerSpecificFileName = mNotSpecificFileName
            End If
        Next
    End Sub

    ''' <summary>The chip of programmers without a chip of their own in production mode.</summary>
    Public Sub SetNotSpecificChipVariantIDForProductionMode(chipVariantID As Integer)
        mNotSpecificChipVariantID = chipVariantID
    End Sub

    ''' <summary>The file of programmers without a file of their own in production mode.</summary>
    Public Sub SetNotSpecificFileNameForProductionMode(fileName As String)
        mNotSpecificFileName = If(fileName, "")
    End Sub

    Public ReadOnly Property NotSpecificChipVariantIDForProductionMode As Integer
        Get
            Return mNotSpecificChipVariantID
        End Get
    End Property

    Public ReadOnly Property NotSpecificFileNameForProductionMode As String
        Get
            Return mNotSpecificFileName
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Writes the connected devices to a text file: per device its name, model, serial number,
    ''' hardware and firmware version and how it is connected.
    ''' </summary>
    Public Sub SaveDeviceInfoFile(fileName As String)
        Dim lines As New List(Of String) From {"Connected programmers: " & Count}
        Dim devices As New List(Of BxUsbDeviceBXT48)(mProgrammers)
        devices.AddRange(mTesters)
        For Each d In devices
            lines.Add(String.Format("{0}; model {1}; serial {2}; hardware {3}; firmware {4}; {5}",
                                    d.DeviceName, d.DeviceModel, d.SerialNumber, d.HardwareVersion, d.FirmwareVersion, d.UsbDriverName))
        Next
        File.WriteAllLines(fileName, lines)
    End Sub

    ''' <summary>
    ''' Whether no connected programmer runs an older firmware than this software ships for it
    ''' (BxUsbDeviceUtilities.GetLatestFirmwareVersion); a programmer without shipped firmware counts
    ''' as up to date.
    ''' </summary>
    Public Function IsProgrammerFirmwareUpToDate() As Boolean
        For Each p In mProgrammers
            Dim latest As String = BxUsbDeviceUtilities.GetLatestFirmwareVersion(p.ProgrammerID)
            If latest <> "" AndAlso BxUsbDeviceUtilities.GetVersionInteger(p.FirmwareVersion) < BxUsbDeviceUtilities.GetVersionInteger(latest) Then Return False
        Next
        Return True
    End Function

    ''' <summary>Operator mode: the programmer choice is locked.</summary>
    Public Sub OperatorLock(lock As Boolean)
        mOperatorLocked = lock
    End Sub

    Public ReadOnly Property IsOperatorLocked As Boolean
        Get
            Return mOperatorLocked
        End Get
    End Property

End Class

''' <summary>
''' Restricts the programs to certain programmers: when the file ProgrammerLock.txt lies beside the
''' program, only the programmers whose serial numbers it lists (one per line) are used.
''' </summary>
Public NotInheritable Class BxProgrammerLock

    Public Const LockFileName As String = "ProgrammerLock.txt"

    Private Shared mAllowedSerials As HashSet(Of String)

    Private Sub New()
    End Sub

    ''' <summary>Reads the lock file; without one every programmer may be used.</summary>
    Public Shared Sub InitProgrammerLock()
        Dim path As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, LockFileName)
        If Not File.Exists(path) Then
            mAllowedSerials = Nothing
            Return
        End If
        mAllowedSerials = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each line As String In File.ReadAllLines(path)
            If line.Trim() <> "" Then mAllowedSerials.Add(line.Trim())
        Next
    End Sub

    Public Shared Function IsProgrammerAllowed(serialNumber As String) As Boolean
        Return mAllowedSerials Is Nothing OrElse mAllowedSerials.Contains(If(serialNumber, ""))
    End Function

End Class

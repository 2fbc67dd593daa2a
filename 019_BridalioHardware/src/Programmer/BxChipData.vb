Imports System.Collections.ObjectModel
Imports Bridalio.Database
Imports Bridalio.Database.BxDatabaseTypes

''' <summary>
''' A chip variant as the chip database describes it: the chip (name, manufacturer, size, word
''' width), its memories with their methods and code snippets, its methods by job, its signature, its voltages (DCSettings) and its pin
''' connection. Loaded by chip variant ID.
''' </summary>
Public Class BxChipData

    Private ReadOnly mMethods As New Dictionary(Of ChipMethodType, BxMethod)
    Private ReadOnly mMemories As New Collection(Of BxChipMemory)
    Private ReadOnly mPinModes As New Dictionary(Of Integer, Integer)
    Private ReadOnly mVoltages As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Reads a chip variant from the chip database; Nothing when the variant is unknown or the
    ''' database cannot be opened.
    ''' </summary>
    Public Shared Function Load(chipVariantID As Integer) As BxChipData
        If chipVariantID < 0 Then Return Nothing
        Dim db As DBAccess = DBAccess.GetInstance(DataBaseEnum.ChipDB)
        Dim table As DataTable = db.GetDataTable(
            "SELECT c.*, v.Name AS VariantName, v.PinConnectID AS VariantPinConnectID, v.DCSettingsID AS VariantDCSettingsID, " &
            "v.CurrentMax AS VariantCurrentMax, m.Name AS ManufacturerName, p.Name AS PackageName " &
            "FROM ChipVariant v JOIN Chip c ON c.ChipID = v.ChipID " &
            "LEFT JOIN Manufacturer m ON m.ManufacturerID = c.ManufacturerID " &
            "LEFT JOIN Package p ON p.PackageID = v.PackageID " &
            "WHERE v.ChipVariantID = @p0", chipVariantID)
        If table.Rows.Count = 0 Then Return Nothing
        Dim row As DataRow = table.Rows(0)

        Dim chip As New BxChipData
        chip.ChipVariantID = chipVariantID
        chip.ChipID = ToInt(row("ChipID"), -1)
        chip.Name = ToText(row("Name"))
        chip.NamePreToken = ToText(row("NamePreToken"))
        chip.ChipVariantName = ToText(row("VariantName"))
        chip.ManufacturerName = ToText(row("ManufacturerName"))
        chip.PackageName = ToText(row("PackageName"))
        chip.Bytes = ToInt(row("Bytes"), 0)
        chip.StartAddress = ToInt(row("StartAddress"), 0)
        chip.BitsPerAddress = ToInt(row("BitsPerAddress"), 8)
        chip.CurrentMax = ToInt(row("VariantCurrentMax"), 0)
        chip.CommentsUser = ToText(row("CommentsUser"))
        chip.ProgramChipWithBufferByDefaultOn = ToInt(row("ProgramChipWithBufferByDefaultOn"), 1) <> 0
        chip.SetProtectionBitsByDefaultOn = ToInt(row("SetProtectionBitsByDefaultOn"), 0) <> 0

        ' One method per job, named by the Chip columns.
        Dim columns As String() = {"ReadSigID", "ReadChipID", "ProgramChipID", "EraseChipID", "ProtectChipID", "UnprotectChipID", "ReadChipOptionsID"}
        For t As Integer = 0 To columns.Length - 1
            Dim methodID As Integer = ToInt(row(columns(t)), -1)
            If methodID < 0 Then Continue For
            Dim method As BxMethod = LoadMethod(db, methodID)
            If method IsNot Nothing Then chip.mMethods(CType(t, ChipMethodType)) = method
        Next

        ' The chips of the database have one memory: their code flash.
        Dim bytesPerWord As Integer = CInt(Math.Ceiling(chip.BitsPerAddress / 8))
        Dim memory As New BxChipMemory(0, "Code memory", chip.StartAddress, chip.Bytes \ Math.Max(1, bytesPerWord), chip.BitsPerAddress)
        For Each method In chip.mMethods.Values
            memory.ChipMemoryMethods.Add(method)
        Next
        For Each cs As DataRow In db.GetDataTable("SELECT * FROM CodeSnippet WHERE ChipID = @p0 AND ChipMemoryID = @p1 ORDER BY MethodType", chip.ChipID, memory.ChipMemoryID).Rows
            memory.ChipCodeSnippetMethods.Add(New BxCodeSnippetMethod(ToInt(cs("CodeSnippetID"), 0), ToText(cs("Name")), ToInt(cs("MethodType"), 0)) With {.Code = ToText(cs("Code"))})
        Next
        chip.mMemories.Add(memory)

        For Each sig As DataRow In db.GetDataTable("SELECT Address, Data FROM Signature WHERE ChipVariantID = @p0 ORDER BY Address", chipVariantID).Rows
            chip.Signature.Add(New BxSignatureByte(ToInt(sig("Address"), 0), CByte(ToInt(sig("Data"), 0) And &HFF)))
        Next

        Dim dcID As Integer = ToInt(row("VariantDCSettingsID"), -1)
        For Each dc As DataRow In db.GetDataTable("SELECT * FROM DCSettings WHERE DCSettingsID = @p0", dcID).Rows
            For Each column As DataColumn In dc.Table.Columns
                If column.ColumnName.StartsWith("V", StringComparison.OrdinalIgnoreCase) AndAlso Not IsDBNull(dc(column)) Then
                    chip.mVoltages(column.ColumnName) = Convert.ToDouble(dc(column))
                End If
            Next
        Next

        Dim pinConnectID As Integer = ToInt(row("VariantPinConnectID"), -1)
        For Each pc As DataRow In db.GetDataTable("SELECT PinCount FROM PinConnection WHERE PinConnectID = @p0", pinConnectID).Rows
            chip.PinCount = ToInt(pc("PinCount"), 0)
        Next
        For Each pin As DataRow In db.GetDataTable("SELECT pc.PinNumber, pm.Code FROM PinConnect pc JOIN PinMode pm ON pm.PinModeID = pc.PinModeID WHERE pc.PinConnectID = @p0", pinConnectID).Rows
            chip.mPinModes(ToInt(pin("PinNumber"), 0)) = ToInt(pin("Code"), 0)
        Next
        Return chip
    End Function

    Private Shared Function LoadMethod(db As DBAccess, methodID As Integer) As BxMethod
        Dim rows As DataRowCollection = db.GetDataTable("SELECT * FROM ChipMethod WHERE MethodID = @p0", methodID).Rows
        If rows.Count = 0 Then Return Nothing
        Dim r As DataRow = rows(0)
        Dim method As New BxMethod(methodID, ToText(r("Name")), ToInt(r("MethodType"), 0), CByte(ToInt(r("MethodByte"), 0) And &HFF))
        method.WaitTime = ToInt(r("WaitTime"), 0)
        method.PageBytes = ToInt(r("PageBytes"), 0)
        method.DataPolling = ToInt(r("DataPolling"), 0) <> 0
        method.MaxPollingTime = ToInt(r("MaxPollingTime"), 0)
        method.SeqNumberBits = ToInt(r("SeqNumberBits"), 0)
        Dim seq As New List(Of Byte)
        For Each s As DataRow In db.GetDataTable("SELECT Data FROM SeqStep WHERE SequenceID = @p0 ORDER BY StepID", ToInt(r("SequenceID"), -1)).Rows
            seq.Add(CByte(ToInt(s("Data"), 0) And &HFF))
        Next
        method.SequenceBytes = seq.ToArray()
        Dim bits As New List(Of Byte)
        For Each b As DataRow In db.GetDataTable("SELECT Data FROM ModeBit WHERE ModeBitsID = @p0 ORDER BY BitID", ToInt(r("ModeBitsID"), -1)).Rows
            bits.Add(CByte(ToInt(b("Data"), 0) And &HFF))
        Next
        method.ModeBits = bits.ToArray()
        Return method
    End Function

    Private Shared Function ToInt(value As Object, defaultValue As Integer) As Integer
        If value Is Nothing OrElse IsDBNull(value) Then Return defaultValue
        Return Convert.ToInt32(value)
    End Function

    Private Shared Function ToText(value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return CStr(value)
    End Function

    Public Property ChipID As Integer
    Public Property ChipVariantID As Integer
    Public Property Name As String
    Public Property NamePreToken As String
    Public Property ChipVariantName As String
    Public Property ManufacturerName As String
    Public Property PackageName As String
    ''' <summary>The size of the chip in bytes.</summary>
    Public Property Bytes As Integer
    Public Property StartAddress As Integer
    Public Property BitsPerAddress As Integer
    ''' <summary>The highest supply current of the chip in mA.</summary>
    Public Property CurrentMax As Integer
    Public Property CommentsUser As String
    Public Property ProgramChipWithBufferByDefaultOn As Boolean
    Public Property SetProtectionBitsByDefaultOn As Boolean
    ''' <summary>The pins of the chip's package.</summary>
    Public Property PinCount As Integer
    ''' <summary>Wait time after the chip is powered up, in ms.</summary>
    Public Property WaitTimeAfterPowerUp As Integer = 10

    ''' <summary>Manufacturer and variant name, for example "Atmel AT89S52-24PU".</summary>
    Public ReadOnly Property FullName As String
        Get
            Return (ManufacturerName & " " & ChipVariantName).Trim()
        End Get
    End Property

    Public ReadOnly Property ChipMemories As Collection(Of BxChipMemory)
        Get
            Return mMemories
        End Get
    End Property

    Public ReadOnly Property Signature As New List(Of BxSignatureByte)

    ''' <summary>The method of the chip for a method type, or Nothing when the chip has none.</summary>
    Public Function GetMethod(methodType As ChipMethodType) As BxMethod
        Dim m As BxMethod = Nothing
        mMethods.TryGetValue(methodType, m)
        Return m
    End Function

    ''' <summary>
    ''' A voltage of the DCSettings, for example "VCC_Program" or "VPP_Read", in volts; 0 when the
    ''' chip has none.
    ''' </summary>
    Public Function GetVoltage(name As String) As Double
        Dim v As Double
        mVoltages.TryGetValue(name, v)
        Return v
    End Function

    ''' <summary>Pin number to the code of its pin mode (0 GND, 1 VCC, 2 VPP ...), for the pins the database names.</summary>
    Public ReadOnly Property PinModes As Dictionary(Of Integer, Integer)
        Get
            Return mPinModes
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return FullName
    End Function

End Class

''' <summary>One signature byte of a chip variant: the signature address and the byte expected there.</summary>
Public Class BxSignatureByte
    Public Sub New(address As Integer, data As Byte)
        Me.Address = address
        Me.Data = data
    End Sub
    Public ReadOnly Property Address As Integer
    Public ReadOnly Property Data As Byte
End Class

''' <summary>The chip variant a job works on: its ID and name and its signature.</summary>
Public Class BxChipVariantData

    Public Sub New(chip As BxChipData)
        ChipVariantID = chip.ChipVariantID
        ChipVariantName = chip.ChipVariantName
        Signature = chip.Signature.ToArray()
    End Sub

    Public ReadOnly Property ChipVariantID As Integer
    Public ReadOnly Property ChipVariantName As String
    Public ReadOnly Property Signature As BxSignatureByte()

    Public ReadOnly Property SignatureCount As Integer
        Get
            Return Signature.Length
        End Get
    End Property

    ''' <summary>The address extension of an adapter (shift register pins and bits); none for direct sockets.</summary>
    Public Property AdapterAddressExtension As Boolean
    Public Property AdapterAddressExtensionBits As Integer
    Public Property AdapterShiftRegisterDataPin As Integer
    Public Property AdapterShiftRegisterClockPin As Integer

End Class

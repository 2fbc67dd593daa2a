Imports System.Collections.ObjectModel

''' <summary>
''' One memory of a chip (its code flash for the MCS-51 chips of the chip database): the word
''' address range, the word width, the methods with their user parameters and, in UserSettings,
''' the part of the memory and of the buffer the user works on.
''' </summary>
Public Class BxChipMemory

    Public Sub New(chipMemoryID As Integer, name As String, firstWordAddress As Long, wordCount As Long, bitsPerAddress As Integer)
        Me.ChipMemoryID = chipMemoryID
        Me.Name = name
        ChipMemoryFirstWordAddress = firstWordAddress
        ChipMemoryLastWordAddress = firstWordAddress + wordCount - 1
        Me.BitsPerAddress = If(bitsPerAddress > 0, bitsPerAddress, 8)
        UserSettings = New BxChipMemoryUserSettings(Me)
    End Sub

    ''' <summary>A copy with its own user settings, for another set of chip options.</summary>
    Public Function Clone() As BxChipMemory
        Dim copy As New BxChipMemory(ChipMemoryID, Name, ChipMemoryFirstWordAddress, WordCount, BitsPerAddress)
        copy.WordsPerPage = WordsPerPage
        copy.WordsPerBlock = WordsPerBlock
        copy.SpareWordsPerPage = SpareWordsPerPage
        copy.InvalidBlockMarkupPosition = InvalidBlockMarkupPosition
        copy.UserSettings.CopyFrom(UserSettings)
        For Each m In ChipMemoryMethods
            copy.ChipMemoryMethods.Add(m.Clone())
        Next
        For Each m In ChipCodeSnippetMethods
            copy.ChipCodeSnippetMethods.Add(m.Clone())
        Next
        Return copy
    End Function

    Public ReadOnly Property ChipMemoryID As Integer
    Public ReadOnly Property Name As String
    Public ReadOnly Property ChipMemoryFirstWordAddress As Long
    Public ReadOnly Property ChipMemoryLastWordAddress As Long
    ''' <summary>The width of one word (chip address) in bits.</summary>
    Public ReadOnly Property BitsPerAddress As Integer

    Public ReadOnly Property WordCount As Long
        Get
            Return ChipMemoryLastWordAddress - ChipMemoryFirstWordAddress + 1
        End Get
    End Property

    ''' <summary>The bytes one word takes in the buffer: 8 bits give 1, 12 or 16 bits give 2.</summary>
    Public ReadOnly Property BytesPerWord As Integer
        Get
            Return CInt(Math.Ceiling(BitsPerAddress / 8))
        End Get
    End Property

    Public ReadOnly Property ByteCount As Long
        Get
            Return WordCount * BytesPerWord
        End Get
    End Property

    ''' <summary>Page and block layout of page-organised memories (NAND); 0 when the memory has none.</summary>
    Public Property WordsPerPage As Integer
    Public Property WordsPerBlock As Integer
    Public Property SpareWordsPerPage As Integer
    Public Property InvalidBlockMarkupPosition As BxInvalidBlockMarkupPosition

    ''' <summary>The erase blocks (sectors) of the memory; a flat memory has none.</summary>
    Public ReadOnly Property BlockStructure As New BxBlockStructure

    ''' <summary>The methods of the chip database that work on this memory, with their user parameters.</summary>
    Public ReadOnly Property ChipMemoryMethods As New Collection(Of BxMethod)

    ''' <summary>The code snippet methods that work on this memory.</summary>
    Public ReadOnly Property ChipCodeSnippetMethods As New Collection(Of BxCodeSnippetMethod)

    Public ReadOnly Property UserSettings As BxChipMemoryUserSettings

    Public Overrides Function ToString() As String
        Return Name
    End Function

End Class

''' <summary>Where NAND chips mark an invalid block.</summary>
Public Enum BxInvalidBlockMarkupPosition
    None = 0
    FirstPageFirstSpareByte
    FirstPageSixthSpareByte
    LastPageFirstSpareByte
End Enum

''' <summary>The blocks (sectors) of a chip memory.</summary>
Public Class BxBlockStructure
    Public ReadOnly Property Blocks As New List(Of BxMemoryBlock)
End Class

''' <summary>One block of a chip memory, by word addresses.</summary>
Public Class BxMemoryBlock
    Public Sub New(blockNumber As Integer, startAddress As Long, endAddress As Long)
        Me.BlockNumber = blockNumber
        Me.StartAddress = startAddress
        Me.EndAddress = endAddress
    End Sub
    Public ReadOnly Property BlockNumber As Integer
    Public ReadOnly Property StartAddress As Long
    Public ReadOnly Property EndAddress As Long
End Class

''' <summary>How the date and time of a real time clock chip are set when it is programmed.</summary>
Public Enum BxTimeKeeperDateTimeOption
    NoChanges = 0
    SetSystemDateTime
    SetSpecificDateTime
    UseSourceOrHexeditorData
End Enum

''' <summary>
''' The part of a chip memory and of the buffer a job works on. By default the whole memory, mapped
''' to the buffer from its start; with UseSpecificChipMemoryArea only First..LastUsedWordAddress of
''' the chip, and with UseSpecificBufferArea the buffer from BufferFirstUsedWordAddress on.
''' </summary>
Public Class BxChipMemoryUserSettings

    Private ReadOnly mMemory As BxChipMemory
    Private mFirstUsed As Long
    Private mLastUsed As Long
    Private mBufferFirstUsed As Long

    Friend Sub New(memory As BxChipMemory)
        mMemory = memory
        mFirstUsed = memory.ChipMemoryFirstWordAddress
        mLastUsed = memory.ChipMemoryLastWordAddress
        UseChipMemory = True
        RealTimeClockDateTime = Date.Now
    End Sub

    Friend Sub CopyFrom(other As BxChipMemoryUserSettings)
        UseChipMemory = other.UseChipMemory
        UseSpecificChipMemoryArea = other.UseSpecificChipMemoryArea
        UseSpecificBufferArea = other.UseSpecificBufferArea
        mFirstUsed = other.mFirstUsed
        mLastUsed = other.mLastUsed
        mBufferFirstUsed = other.mBufferFirstUsed
        SectorProtection = If(other.SectorProtection Is Nothing, Nothing, CType(other.SectorProtection.Clone(), Boolean()))
        RealTimeClockDateTimeOption = other.RealTimeClockDateTimeOption
        RealTimeClockDateTime = other.RealTimeClockDateTime
        RealTimeClockCalibration = other.RealTimeClockCalibration
    End Sub

    Public Property UseChipMemory As Boolean
    Public Property UseSpecificChipMemoryArea As Boolean
    Public Property UseSpecificBufferArea As Boolean

    ''' <summary>The first chip word the jobs use (the memory's first word unless a specific area is used).</summary>
    Public Property ChipMemoryFirstUsedWordAddress As Long
        Get
            If Not UseSpecificChipMemoryArea Then Return mMemory.ChipMemoryFirstWordAddress
            Return mFirstUsed
        End Get
        Set(value As Long)
            SetChipMemoryFirstUsedWordAddress(value, True)
        End Set
    End Property

    ''' <summary>The last chip word the jobs use (the memory's last word unless a specific area is used).</summary>
    Public Property ChipMemoryLastUsedWordAddress As Long
        Get
            If Not UseSpecificChipMemoryArea Then Return mMemory.ChipMemoryLastWordAddress
            Return mLastUsed
        End Get
        Set(value As Long)
            SetChipMemoryLastUsedWordAddress(value, True)
        End Set
    End Property

    ''' <summary>
    ''' Sets the first used word; with limitToMemory it is kept inside the memory. The last used word
    ''' follows when it would lie before it.
    ''' </summary>
    Public Sub SetChipMemoryFirstUsedWordAddress(address As Long, limitToMemory As Boolean)
        If limitToMemory Then address = Math.Max(mMemory.ChipMemoryFirstWordAddress, Math.Min(address, mMemory.ChipMemoryLastWordAddress))
        mFirstUsed = address
        If mLastUsed < mFirstUsed Then mLastUsed = mFirstUsed
    End Sub

    ''' <summary>Sets the last used word; with limitToMemory it is kept inside the memory.</summary>
    Public Sub SetChipMemoryLastUsedWordAddress(address As Long, limitToMemory As Boolean)
        If limitToMemory Then address = Math.Max(mMemory.ChipMemoryFirstWordAddress, Math.Min(address, mMemory.ChipMemoryLastWordAddress))
        mLastUsed = address
    End Sub

    ''' <summary>The buffer word that holds the first used chip word (0 unless a specific buffer area is used).</summary>
    Public Property BufferFirstUsedWordAddress As Long
        Get
            If Not UseSpecificBufferArea Then Return 0
            Return mBufferFirstUsed
        End Get
        Set(value As Long)
            mBufferFirstUsed = Math.Max(0, value)
        End Set
    End Property

    ''' <summary>Sets the first used buffer word from a byte address; a partial word counts as a whole one.</summary>
    Public Sub SetBufferFirstUsedByteAddress(byteAddress As Long)
        mBufferFirstUsed = CLng(Math.Ceiling(Math.Max(0, byteAddress) / mMemory.BytesPerWord))
    End Sub

    ''' <summary>The first used buffer byte: the first used buffer word in bytes.</summary>
    Public ReadOnly Property BufferFirstUsedByteAddress_RoundedUp As Long
        Get
            Return BufferFirstUsedWordAddress * mMemory.BytesPerWord
        End Get
    End Property

    ''' <summary>The number of words the jobs use.</summary>
    Public ReadOnly Property UsedWordCount As Long
        Get
            Return ChipMemoryLastUsedWordAddress - ChipMemoryFirstUsedWordAddress + 1
        End Get
    End Property

    ''' <summary>The blocks to protect, one entry per block of the memory.</summary>
    Public Property SectorProtection As Boolean()

    Public Property RealTimeClockDateTimeOption As BxTimeKeeperDateTimeOption
    Public Property RealTimeClockDateTime As Date
    Public Property RealTimeClockCalibration As Integer

End Class

''' <summary>
''' A user parameter of a chip method or code snippet: its number and name, the default and the
''' value the user chose, and whether the value is also copied into the buffer.
''' </summary>
Public Class BxChipMethodParameterUserSpecific

    Public Sub New(parameterNumber As Integer, parameterName As String, description As String, defaultValue As Integer, userValue As Integer)
        Me.ParameterNumber = parameterNumber
        Me.ParameterName = parameterName
        Me.Description = description
        Me.DefaultValue = defaultValue
        Me.UserValue = userValue
    End Sub

    Public Function Clone() As BxChipMethodParameterUserSpecific
        Return CType(MemberwiseClone(), BxChipMethodParameterUserSpecific)
    End Function

    Public ReadOnly Property ParameterNumber As Integer
    Public ReadOnly Property ParameterName As String
    Public ReadOnly Property Description As String
    Public ReadOnly Property DefaultValue As Integer
    Public Property UserValue As Integer
    Public Property UserValueCopyToBufferVisible As Boolean
    Public Property UserValueCopyToBufferEnabled As Boolean
    Public Property UserValueCopyToBufferByteAddress As Long

End Class

''' <summary>
''' A method of the chip database (table ChipMethod): what the programmer does for one job on a chip
''' (MethodType as in BxDatabaseTypes.ChipMethodType), the method byte it is sent with, the wait time
''' after each step in ms, the bytes programmed per page, whether the end of a write is polled, and
''' the sequence (serial instructions) or mode bits (parallel mode levels) it runs with.
''' </summary>
Public Class BxMethod

    Public Sub New(methodID As Integer, name As String, methodType As Integer, methodByte As Byte)
        Me.MethodID = methodID
        Me.Name = name
        Me.MethodType = methodType
        Me.MethodByte = methodByte
    End Sub

    Public Function Clone() As BxMethod
        Dim copy As BxMethod = CType(MemberwiseClone(), BxMethod)
        copy.mParameters = New Collection(Of BxChipMethodParameterUserSpecific)
        For Each p In mParameters
            copy.mParameters.Add(p.Clone())
        Next
        Return copy
    End Function

    Public ReadOnly Property MethodID As Integer
    Public ReadOnly Property Name As String
    Public ReadOnly Property MethodType As Integer
    Public ReadOnly Property MethodByte As Byte
    Public Property WaitTime As Integer
    Public Property PageBytes As Integer
    Public Property DataPolling As Boolean
    Public Property MaxPollingTime As Integer
    Public Property SeqNumberBits As Integer
    ''' <summary>The 4-byte serial instructions of the method's sequence (address order).</summary>
    Public Property SequenceBytes As Byte() = {}
    ''' <summary>The levels of the mode pins, bit 0 first.</summary>
    Public Property ModeBits As Byte() = {}

    Private mParameters As New Collection(Of BxChipMethodParameterUserSpecific)
    Public ReadOnly Property UserOptionMethodParameters As Collection(Of BxChipMethodParameterUserSpecific)
        Get
            Return mParameters
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Name
    End Function

End Class

''' <summary>A code snippet method of a chip memory (see the code-snippet compiler), with its user parameters.</summary>
Public Class BxCodeSnippetMethod

    Public Sub New(codeSnippetID As Integer, name As String, methodType As Integer)
        Me.CodeSnippetID = codeSnippetID
        Me.Name = name
        Me.MethodType = methodType
    End Sub

    Public Function Clone() As BxCodeSnippetMethod
        Dim copy As BxCodeSnippetMethod = CType(MemberwiseClone(), BxCodeSnippetMethod)
        copy.mParameters = New Collection(Of BxChipMethodParameterUserSpecific)
        For Each p In mParameters
            copy.mParameters.Add(p.Clone())
        Next
        Return copy
    End Function

    Public ReadOnly Property CodeSnippetID As Integer
    Public ReadOnly Property Name As String
    Public ReadOnly Property MethodType As Integer
    ''' <summary>The snippet's source code (table CodeSnippet of the chip database).</summary>
    Public Property Code As String = ""

    Private mParameters As New Collection(Of BxChipMethodParameterUserSpecific)
    Public ReadOnly Property UserOptionMethodParameters As Collection(Of BxChipMethodParameterUserSpecific)
        Get
            Return mParameters
        End Get
    End Property

End Class

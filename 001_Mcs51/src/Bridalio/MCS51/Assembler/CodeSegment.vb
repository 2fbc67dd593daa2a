Imports Bridalio.Shared.Security.ChecksumProvider
Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX
Imports CodedErrors

Namespace Bridalio.MCS51.Assembler
  ''' <summary>
  ''' Klasse bereitet einen Speicherbereich zum Compilieren und anschließenden Speichern in Dateien vor.
  ''' </summary>
  ''' <remarks>Die Klasse speichert die Programmdaten und berechnet daraus eine MD5-Prüfsumme.</remarks>
  <CLSCompliant(True)>
  Public Class CodeSegment

#Region " private members "
    ''' <summary>
    ''' Holds the write cursor. CursorPosition and SetCursorPosition both go through it.
    ''' </summary>
    Private _cursor As BranchEncodings.BranchEncoding
    ''' <summary>
    ''' Datenbereich des Programmcodes
    ''' </summary>
    ''' <remarks>Dieser Datenbereich ist genau 64k groß.</remarks>
    Private _memorySpace As Byte()
    ''' <summary>
    ''' One flag per address, set by WriteBytes when it places a byte there. It is used to detect
    ''' collisions.
    ''' </summary>
    Private _usedArray As Boolean()


    Private _bereichOberGrenze As Integer

    ''' <summary>
    ''' Unwritten bytes hold this value, so trailing FFH bytes can be dropped when saving.
    ''' </summary>
    Private Const MEMCLEAR As Integer = &HFF
    Private _bereichUnterGrenze As Integer
    ''' <summary>
    ''' Der höchste benutzte Adresswert
    ''' </summary>
    Private _highestUsedAddress As Integer

    ''' <summary>
    ''' Die niedrigste benutzte Adresse.
    ''' </summary>
    Private _lowestUsedAddress As Integer
#End Region

#Region " public properties"
    Public ReadOnly Property HighestUsedAddress() As Integer
      Get
        Return _highestUsedAddress
      End Get
    End Property

    Public ReadOnly Property LowestUsedAddress() As Integer
      Get
        Return _lowestUsedAddress
      End Get
    End Property
#End Region

#Region " public methods "

    ''' <summary>
    ''' Initialisiert den Codebereich und setzt alle Werte auf FFH
    ''' </summary>
    Public Sub ClearSegment()
      Dim itsStartIndex As Integer

      ' Clears the whole 64K array regardless of the configured bounds.
      For itsStartIndex = 0 To _memorySpace.GetUpperBound(0)
        _memorySpace(itsStartIndex) = MEMCLEAR
        _usedArray(itsStartIndex) = False
      Next

      ' -1 in both fields means that no byte has been written yet.
      _lowestUsedAddress = -1
      _highestUsedAddress = -1
    End Sub

    ''' <summary>
    ''' Speichert den Code in eine Datei.
    ''' </summary>
    ''' <param name="path">Speicherpfad.</param>
    <CLSCompliant(False)>
    Public Sub SaveToFile(path As String, fileFormat As HexFileFormat, intelRecordLength As Integer)

      Try
        Dim dataBytes As Byte() = GetDataBytes()
        Dim maxIndex As Integer = dataBytes.Length - 1
        ' nur bis zur höchsten Adresse ausgeben
        Do While maxIndex > HighestUsedAddress AndAlso maxIndex >= 0 AndAlso dataBytes(maxIndex) = MEMCLEAR
          maxIndex -= 1
        Loop

        ' maxIndex + 1 is the byte count. Trailing FFH bytes are dropped, but never the highest
        ' written address. Example: highest used 0x0102 with only FFH after it saves 0x103 bytes.
        BxFileIO.SaveFile(path, fileFormat, dataBytes, maxIndex + 1, intelRecordLength)
      Catch _
      ex As Exception
        Throw
      End Try

    End Sub

    ''' <summary>
    ''' Neue Instanz die Speicher für einen Bereich zur Verfügung stellt.
    ''' </summary>
    ''' <param name="lowerBound">Der Beginn des Speicherbereichs.</param>
    ''' <param name="upperBound">Das Ende des Speicherbereichs.</param>
    Public Sub New(ByVal lowerBound As Integer, ByVal upperBound As Integer)

      _memorySpace = New Byte(&HFFFF) {}
      _usedArray = New Boolean(&HFFFF) {}
      _bereichOberGrenze = &HFFFF
      _bereichUnterGrenze = 0
      _highestUsedAddress = -1
      _lowestUsedAddress = -1
      _cursor = New BranchEncodings.BranchEncoding()
      ClearSegment()
      ' The bounds are set after ClearSegment, which always clears all 64K.
      _bereichUnterGrenze = lowerBound
      _bereichOberGrenze = upperBound
    End Sub

    Public Sub New(ByVal content As Byte())

      _memorySpace = New Byte(&HFFFF) {}
      _usedArray = New Boolean(&HFFFF) {}
      _bereichOberGrenze = &HFFFF
      _bereichUnterGrenze = 0
      _highestUsedAddress = -1
      _lowestUsedAddress = -1
      _cursor = New BranchEncodings.BranchEncoding()
      ClearSegment()
      _bereichUnterGrenze = 0
      ' The upper bound becomes the last index of content, for example 0x7FF for a 2 KB image.
      _bereichOberGrenze = content.GetUpperBound(0)
      LoadContent(content)
    End Sub

    ''' <summary>
    ''' Liest den Dateninhaltspointer.
    ''' </summary>
    Friend Function CursorPosition() As Integer
      Return _cursor.Address
    End Function

    ''' <summary>
    ''' Verändert den Dateninhaltspointer.
    ''' </summary>
    Friend Sub SetCursorPosition(ByVal value As Integer)
      _cursor.SetAddress(value)
    End Sub

    Friend Function ByteAt(ByVal index As Integer) As Byte
      Return _memorySpace(index)
    End Function

    ''' <summary>
    ''' Setzt den Wert des Speicherbereichs an der angegebenen Adresse.
    ''' </summary>
    ''' <param name="index"></param>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Friend Sub SetByteAt(ByVal index As Integer, ByVal value As Byte)
      ' Addresses 0 to FFH may be written even below the lower bound. Only higher addresses under
      ' it are rejected.
      If index < _bereichUnterGrenze AndAlso index > &HFF Then
        ' The cursor is still advanced before the exception is thrown.
        SetCursorPosition((CursorPosition() + 1) And &HFFFF)
        Throw New ArgumentOutOfRangeException("Kein Zugriff unter der Bereichsgrenze und nicht im unteren 8-Bit-Array!")
      End If

      If index > _bereichOberGrenze Then
        SetCursorPosition((CursorPosition() + 1) And &HFFFF)
        Throw New ArgumentOutOfRangeException("Kein Zugriff über der Bereichsgrenze!")
      End If


      _memorySpace(index) = value
    End Sub

    ''' <summary>
    ''' Neue Daten in Speicherbereich schreiben.
    ''' </summary>
    ''' <param name="dataBytes">Zu beschreibende Speicherinformation.</param>
    Friend Sub LoadContent(ParamArray dataBytes As Byte())
      WriteBytes(dataBytes, 0, dataBytes.Length)
    End Sub

    ''' <summary>
    ''' Neue Daten in Speicherbereich schreiben.
    ''' </summary>
    ''' <param name="dataBytes">Neue Information.</param>
    Public Sub WriteBytes(ByVal dataBytes As Byte(), ByVal offset As Integer, ByVal length As Integer)
      If offset < 0 Then
        Throw New ArgumentOutOfRangeException(NameOf(offset))
      End If

      ' offset plus length must not run past the end of dataBytes.
      If dataBytes.Length - offset < length Then
        Throw New ArgumentOutOfRangeException(NameOf(length))
      End If

      For Adresse As Integer = offset To (offset + length) - 1
        ' Writing the same address twice is an error, and the exception carries that address.
        If _usedArray(CursorPosition()) Then
          Dim message As String = String.Format("Address collision at 0x{0:X4}, old value = 0x{1:X2}, new value = 0x{2:X2}", CursorPosition(), ByteAt(CursorPosition()), dataBytes(Adresse))
          Throw New CodedException(CursorPosition(), message)
        End If

        SetByteAt(CursorPosition(), dataBytes(Adresse))
        _usedArray(CursorPosition()) = True

        If LowestUsedAddress = -1 Then
          _lowestUsedAddress = CursorPosition()
        Else
          _lowestUsedAddress = Math.Min(_lowestUsedAddress, CursorPosition())
        End If

        _highestUsedAddress = Math.Max(_highestUsedAddress, CursorPosition())

        ' The cursor wraps from FFFFH back to 0.
        SetCursorPosition((CursorPosition() + 1) And &HFFFF)

      Next
    End Sub
    ''' <summary>
    ''' Gibt den vollen Inhalt des Speicherbereichs in Form eines Bytesarray zurück.
    ''' </summary>
    ''' <returns>Speicher-Inhalt.</returns>
    Public Function GetDataBytes() As Byte()
      ' A copy is returned, so callers cannot change the segment memory through it.
      Return CType(_memorySpace.Clone(), Byte())
    End Function

    ''' <summary>
    ''' Generiert für die Programmdaten einen MD5-Hash.
    ''' </summary>
    ''' <returns>Textkodierter MD5-Hash.</returns>
    Public Function CalculateMD5Hash() As String
      Dim startIndex As Integer = LowestUsedAddress
      Dim endIndex As Integer = HighestUsedAddress
      ' When nothing has been written yet, the whole configured range is hashed instead.
      If startIndex < 0 OrElse endIndex < 0 Then
        Return CalculateChecksum(HashAlgorithm.MD5, _memorySpace, _bereichUnterGrenze, _bereichOberGrenze - _bereichUnterGrenze + 1)
      End If

      ' Example: used addresses 0x0100 to 0x01FF give 256 hashed bytes.
      Return CalculateChecksum(HashAlgorithm.MD5, _memorySpace, startIndex, endIndex - startIndex + 1)

    End Function


#End Region

  End Class
End Namespace

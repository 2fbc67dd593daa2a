Imports Bridalio.Shared.CALTAVEX
Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Security.Cryptography
Namespace Bridalio.Shared.Security
''' <summary>
''' Provides various checksum algorithm
''' </summary>
Public Class ChecksumProvider
#Region "Various Public Subs/Functions"
	''' <summary>
	''' Defines the used hash algoritm
	''' </summary>
	Public Enum HashAlgorithm
		''' <summary>
		''' Member names double as the short names shown in the UI and parsed back by
		''' ParseShortAlgorithmName, so renaming a member changes that text.
		''' </summary>
		None = 0
		Sum
		Sum32
		MD5
		SHA1
		CRC32
		EPT1CRC16
	End Enum

	''' <summary>
	''' Returns the short algorithm name as displayed in the UI and as can
	''' be Parsed by <see href="ParseShortAlgorithmName">ParseShortAlgorithmName()</see>
	''' </summary>
	''' <param name="algorithm">the algorithm to look up</param>
	''' <returns>returns it name</returns>
	Public Shared Function GetShortAlgorithmName(ByVal algorithm As HashAlgorithm) As String
		' A value that is not a defined member returns Nothing.
		Return [Enum].GetName(GetType(HashAlgorithm), algorithm)
	End Function

	''' <summary>
	''' Parses the given string and returns the proper checksum algorithm based on 
	''' the short algorithm name. See <see href="GetShortAlgorithmName">GetShortAlgorithmName()</see>
	''' for more details.
	''' </summary>
	''' <param name="shortName">string of the algorithm you want to convert to</param>
	''' <returns>Returns the parsed algorithm or <see href="HashAlgorithm.NONE">HashAlgorithm.NONE</see> on error</returns>
	Public Shared Function ParseShortAlgorithmName(ByVal shortName As String) As HashAlgorithm
		Dim retInt As HashAlgorithm
		Try
			' Enum.Parse is case-sensitive here and also accepts numeric text, e.g. "3" gives MD5.
			' Nothing, empty or unknown names throw and are mapped to None.
			retInt = [Enum].Parse(GetType(HashAlgorithm), shortName)
		Catch ex As Exception
			Return HashAlgorithm.None
		End Try
		Return retInt
	End Function

	''' <summary>
	''' Checks in given array and returns the checksum of it according to
	''' the choosen algorithm
	''' </summary>
	''' <param name="algorithm">the algorithm to use for the checksum calculation</param>
	''' <param name="data">the data you want to checksum on</param>
	Public Shared Function CalculateChecksum(ByVal algorithm As HashAlgorithm, ByVal data() As Byte) As String
		Dim returnString As String
		' None yields the placeholder "---", while the stream overload returns an empty string for
		' None. For any other algorithm data must not be Nothing, because data.Length is read
		' before the helpers check for Nothing.
		If algorithm = HashAlgorithm.None Then
			returnString = "---"
		Else
			returnString = CalculateChecksum(algorithm, data, 0, data.Length)
		End If

		Return returnString
	End Function

	''' <summary>
	''' Checks in given stream and returns the checksum of it according to
	''' the choosen algorithm
	''' </summary>
	''' <param name="algorithm">the algorithm to use for the checksum calculation</param>
	''' <param name="inputStream">the inputstream that contains the stream you want to checksum on</param>
	Public Shared Function CalculateChecksum(ByVal algorithm As HashAlgorithm, ByVal inputStream As Stream) As String
		Dim hashProvider As System.Security.Cryptography.HashAlgorithm

		Select Case algorithm
			Case HashAlgorithm.MD5
				hashProvider = MD5.Create()
			Case HashAlgorithm.SHA1
				hashProvider = SHA1.Create()
			Case HashAlgorithm.Sum
				hashProvider = New SumHashProvider
			Case HashAlgorithm.Sum32
				hashProvider = New Sum32HashProvider
			Case HashAlgorithm.CRC32
				hashProvider = New CRC32HashProvider
			Case HashAlgorithm.EPT1CRC16
				hashProvider = New EPT1CRC16HashProvider
			Case HashAlgorithm.None
				Return String.Empty
			Case Else
				Throw New NotSupportedException("the choosen checksum algorithm is currently not supported")
		End Select

		Dim checksumHashByte() As Byte
		' ComputeHash(Stream) reads in chunks from the current position to the end of the stream.
		If algorithm <> HashAlgorithm.EPT1CRC16 Then
			checksumHashByte = hashProvider.ComputeHash(inputStream)
		Else
			' EPT1CRC16 walks whole 256-byte blocks from the last to the first inside one HashCore
			' call, so it needs all bytes in one array instead of chunked stream reads. The cap is
			' 1024*1024*1024\8 = 134,217,728 bytes (1 Gbit). A larger stream returns the text
			' "TO-BIG (max 1 Gbit)" instead of a hex checksum. Length requires a seekable stream.
			If inputStream.Length > 1024 * 1024 * 1024 \ 8 Then
				Return "TO-BIG (max 1 Gbit)"
			End If
			'Hier wg. mögl. Verschnitt erzwingen, dass der Stream in eine ByteArray vollständig eingelesen wird.
			Dim bytes(0 To CInt(inputStream.Length) - 1) As Byte
			Dim readTotal As Integer = 0
			Do While readTotal < bytes.Length
				Dim readCount As Integer = inputStream.Read(bytes, readTotal, bytes.Length - readTotal)
				If readCount = 0 Then Exit Do
				readTotal += readCount
			Loop
			checksumHashByte = hashProvider.ComputeHash(bytes, 0, bytes.Length)
		End If
		' Hash bytes become uppercase hex without separators, e.g. {&H1A, &H2B} gives "1A2B".
		Dim retString As String = BitConverter.ToString(checksumHashByte, 0, checksumHashByte.Length)
		Return retString.Replace("-", "")
	End Function

	''' <summary>
	''' Checks in given file and returns the checksum of it according to
	''' the choosen algorithm
	''' </summary>
	''' <param name="algorithm">the algorithm to use for the checksum calculation</param>
	''' <param name="aFileName">the filename of the file you want to checksum on</param>
	Public Shared Function CalculateChecksum(ByVal algorithm As HashAlgorithm, ByVal aFileName As String, ByVal fileType As HexFileFormat) As String
		' A missing or empty file name yields an empty string, not an exception.
		If String.IsNullOrEmpty(aFileName) OrElse Not File.Exists(aFileName) Then
			Return ""
		End If
		' Unknown is passed to the loader as Auto.
		If fileType = HexFileFormat.Unknown Then fileType = HexFileFormat.Auto
		Using bxDoc As BxBinaryDocument = BxFileIO.LoadFile(aFileName, fileType)
			Using bxStream = New BxByteStream(bxDoc)
				bxStream.UserWriteProtection = True
				' A 1 MiB (1,048,576-byte) buffer wraps the document stream. Seeking to 0 makes
				' the hash cover the whole document.
				Using bufferedStream As New BufferedStream(bxStream, 1024 * 1024)
					bufferedStream.Seek(0, SeekOrigin.Begin)
					Return CalculateChecksum(algorithm, bufferedStream)
				End Using
			End Using
		End Using

	End Function


	Public Shared Function CalculateChecksum(ByVal algorithm As HashAlgorithm, ByVal aFileName As String) As String
		Return CalculateChecksum(algorithm, aFileName, HexFileFormat.Auto)
	End Function

#End Region

#Region "Background Calculation"
	''' <summary>
	''' Event fired when Background calculation is done.
	''' </summary>
	Private Shared Event WorkDone(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

	''' <summary>
	''' The bakground worker used to calculate the checksum on background
	''' </summary>
	Private Shared WithEvents bWorker As New BackgroundWorker()
	''' <summary>
	''' This is shared state: there is one worker and one observer for all callers.
	''' </summary>
	Private Shared mCallbackObserver As iObserver

	''' <summary>
	''' The result of the last background checksum calculation
	''' </summary>
	Public Shared BackgroundChecksumResult As String

	''' <summary>
	''' Calculates the checksum of the given byte array on background.
	''' </summary>
	''' <param name="algorithm">the algorithm to use for the checksum calculation</param>
	''' <param name="data">the bytearray to calculate</param>
	Public Shared Sub CalculateChecksumInBackground(ByVal algorithm As ChecksumProvider.HashAlgorithm, ByVal data As BxBinaryDocument, CallBackObserver As iObserver)
		' SetData ignores Nothing and throws for documents longer than Int32.MaxValue, before the
		' busy check is reached.
		Dim cArguments As New ChecksumArguments
		cArguments.SetData(data)
		cArguments.Algorithm = algorithm

		' Start the asynchronous operation.
		If bWorker.IsBusy Then
			' While a calculation is running, a new request is dropped. It gets no result and no
			' callback, and the earlier observer stays registered.
			Return
		End If
		mCallbackObserver = CallBackObserver
		' RunWorkerCompleted is raised on the thread that started the worker when that thread has
		' a synchronization context, such as the Windows Forms UI thread.
		bWorker.RunWorkerAsync(cArguments)
	End Sub

	''' <summary>
	''' The double work background function
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Shared Sub backgroundWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bWorker.DoWork
		Try
			System.Threading.Thread.CurrentThread.Priority = System.Threading.ThreadPriority.Lowest
		Catch ex As System.Threading.ThreadStateException
			'Die Priority kann während des Compileaufruf defekt sein, dann beeinflusst das aber nur die Geschwindigkeit
			'nicht aber das Ergebnis. Nicht kriteisch
		End Try

		Dim chkArgs As ChecksumArguments = CType(e.Argument, ChecksumArguments)
		' Any exception is passed on to the worker's Error. The completion handler still runs, sets
		' BackgroundChecksumResult to Nothing and notifies the observer.
		Try
			Using bxDoc As New BxBinaryDocument(chkArgs.BinaryDocument)
				Using bxStream As New BxByteStream(bxDoc)
					bxStream.UserWriteProtection = True
					bxStream.Seek(0, SeekOrigin.Begin)
					e.Result = CalculateChecksum(chkArgs.Algorithm, bxStream)
				End Using
			End Using
		Catch ex As Exception
			'Pass the background exception on to the worker's Error
			Throw
		End Try
	End Sub

	Private Shared Sub backgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bWorker.RunWorkerCompleted
		' The result is stored before Notify is called, so the observer can read
		' BackgroundChecksumResult from there. The next run overwrites it.
		If e.Error Is Nothing Then
			BackgroundChecksumResult = CType(e.Result, String)
		Else
			BackgroundChecksumResult = Nothing
		End If
		mCallbackObserver.Notify(Nothing)
	End Sub

#End Region

#Region "Checksum Calculation"
	''' <summary>
	''' Checks in given byte array and returns the checksum of it according to
	''' the choosen algorithm
	''' </summary>
	''' <param name="algorithm">the algorithm to use for the checksum calculation</param>
	''' <param name="data">the bytearray to calculate</param>
	''' <param name="offset">offset to begin the calculation from</param>
	''' <param name="length">length of data to calculate</param>
	Public Shared Function CalculateChecksum(ByVal algorithm As ChecksumProvider.HashAlgorithm, ByVal data() As Byte, ByVal offset As Integer, ByVal length As Integer) As String
		' offset and length select a slice of data. Each helper returns an empty string for a
		' Nothing array; None or an unknown value throws NotSupportedException.
		Select Case algorithm
			Case HashAlgorithm.Sum
				Return CalculateSumChecksum(data, offset, length)
			Case HashAlgorithm.Sum32
				Return CalculateSum32Checksum(data, offset, length)
			Case HashAlgorithm.MD5
				Return CalculateMD5Checksum(data, offset, length)
			Case HashAlgorithm.SHA1
				Return CalculateSHA1Checksum(data, offset, length)
			Case HashAlgorithm.CRC32
				Return CalculateCRC32Checksum(data, offset, length)
			Case HashAlgorithm.EPT1CRC16
				Return CalculateEPT1CRC16Checksum(data, offset, length)
			Case Else
				Throw New NotSupportedException()
		End Select
	End Function

	''' <summary>
	''' Calculates the sum of the given bytearray
	''' </summary>
	''' <param name="data">the bytearray to calculate</param>
	''' <param name="offset">offset to begin the calculation from</param>
	''' <param name="length">length of data to calculate</param>
	Private Shared Function CalculateSumChecksum(ByVal data() As Byte, ByVal offset As Integer, ByVal length As Integer) As String
		If data Is Nothing Then
			Return String.Empty
		End If
		' The sum is two bytes, so the result is always 4 hex digits.
		Dim cHash As New SumHashProvider
		Dim checksumHashByte() As Byte = cHash.ComputeHash(data, offset, length)
		Return BitConverter.ToString(checksumHashByte).Replace("-", "")
	End Function

	''' <summary>
	''' Calculates the MD5 hash of the given bytearray
	''' </summary>
	''' <param name="data">the bytearray to calculate</param>
	''' <param name="offset">offset to begin from</param>
	''' <param name="length">length of the data to calculate</param>
	Private Shared Function CalculateMD5Checksum(ByVal data() As Byte, ByVal offset As Integer, ByVal length As Integer) As String
		If data Is Nothing Then
			Return String.Empty
		End If
		' MD5 gives 16 bytes, i.e. 32 hex digits.
		Dim md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
		Dim checksumHashByte() As Byte = md5.ComputeHash(data, offset, length)
		Dim checksumHashString As String = BitConverter.ToString(checksumHashByte)
		checksumHashString = checksumHashString.Replace("-", "")
		Return checksumHashString
	End Function

	''' <summary>
	''' Calculates the SHA1 hash of the given bytearray
	''' </summary>
	''' <param name="data">the bytearray to calculate</param>
	''' <param name="offset">offset to begin from</param>
	''' <param name="length">length of the data to calculate</param>
	Private Shared Function CalculateSHA1Checksum(ByVal data() As Byte, ByVal offset As Integer, ByVal length As Integer) As String
		If data Is Nothing Then
			Return String.Empty
		End If
		' SHA1 gives 20 bytes, i.e. 40 hex digits.
		Dim sha1 As System.Security.Cryptography.SHA1 = System.Security.Cryptography.SHA1.Create()
		Dim checksumHashByte() As Byte = sha1.ComputeHash(data, offset, length)
		Dim checksumHashString As String = BitConverter.ToString(checksumHashByte)
		checksumHashString = checksumHashString.Replace("-", "")
		Return checksumHashString
	End Function

	''' <summary>
	''' Calculates the CRC32 Checksum of the given bytearray
	''' </summary>
	''' <param name="data">the bytearray to calculate</param>
	''' <param name="offset">offset to begin calculation from</param>
	''' <param name="length">length of the data to calculate</param>
	Private Shared Function CalculateCRC32Checksum(ByVal data() As Byte, ByVal offset As Integer, ByVal length As Integer) As String
		If data Is Nothing Then
			Return String.Empty
		End If
		' The CRC is 4 bytes with the high byte first, i.e. 8 hex digits.
		Dim cHash As New CRC32HashProvider
		Dim checksumHashByte() As Byte = cHash.ComputeHash(data, offset, length)
		Dim checksumHashString As String = BitConverter.ToString(checksumHashByte)
		checksumHashString = checksumHashString.Replace("-", "")
		Return checksumHashString
	End Function

	''' <summary>
	''' Calculates the EPT1CRC16 Checksum of the given bytearray
	''' </summary>
	''' <param name="data">the bytearray to calculate</param>
	''' <param name="offset">offset to begin calculation from</param>
	''' <param name="length">length of the data to calculate</param>
	Private Shared Function CalculateEPT1CRC16Checksum(ByVal data() As Byte, ByVal offset As Integer, ByVal length As Integer) As String
		If data Is Nothing Then
			Return String.Empty
		End If
		' The CRC is 2 bytes, i.e. 4 hex digits.
		Dim cHash As New EPT1CRC16HashProvider
		Dim checksumHashByte() As Byte = cHash.ComputeHash(data, offset, length)
		Dim checksumHashString As String = BitConverter.ToString(checksumHashByte)
		Return checksumHashString.Replace("-", "")
	End Function
	''' <summary>
	''' Calculates the Sum32 Checksum of the given bytearray
	''' </summary>
	''' <param name="data">the bytearray to calculate</param>
	''' <param name="offset">offset to begin calculation from</param>
	''' <param name="length">length of the data to calculate</param>
	Private Shared Function CalculateSum32Checksum(ByVal data() As Byte, ByVal offset As Integer, ByVal length As Integer) As String
		If data Is Nothing Then
			Return String.Empty
		End If
		' The sum is 4 bytes, i.e. 8 hex digits.
		Dim cHash As New Sum32HashProvider
		Dim checksumHashByte() As Byte = cHash.ComputeHash(data, offset, length)
		Dim checksumHashString As String = BitConverter.ToString(checksumHashByte)
		Return checksumHashString.Replace("-", "")
	End Function
#End Region
End Class
End Namespace

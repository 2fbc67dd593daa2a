Imports System.Data
Imports System.IO
Imports Bridalio.Database.BxDatabaseTypes

''' <summary>
''' Queries of the program databases. One shared instance per database kind.
''' </summary>
Public Class DBAccess
    Inherits SqLiteDb

    Private Shared ReadOnly _instances As New Dictionary(Of DataBaseEnum, DBAccess)

    Private Sub New(ByVal kind As DataBaseEnum)
        MyBase.New(kind)
    End Sub

    ''' <summary>
    ''' The shared instance for kind (the chip database when none is given). The file is looked up
    ''' on the first query, so a missing file is reported there.
    ''' </summary>
    Public Shared Function GetInstance(Optional ByVal kind As DataBaseEnum = DataBaseEnum.ChipDB) As DBAccess
        SyncLock _instances
            Dim instance As DBAccess = Nothing
            If Not _instances.TryGetValue(kind, instance) Then
                instance = New DBAccess(kind)
                _instances.Add(kind, instance)
            End If
            Return instance
        End SyncLock
    End Function

    ''' <summary>The date of the database file, as a short date of the current culture.</summary>
    Public Function GetDataBaseDateString() As String
        Return File.GetLastWriteTime(GetDatabaseFilename(Kind, True)).ToShortDateString()
    End Function

    ''' <summary>The chip of a chip variant, or -1 when the variant is unknown.</summary>
    Public Function GetChipIDFromChipVariantID(ByVal chipVariantID As Integer) As Integer
        Dim value As Object = ExecuteScalar("SELECT ChipID FROM ChipVariant WHERE ChipVariantID = @p0", chipVariantID)
        If value Is Nothing OrElse IsDBNull(value) Then Return -1
        Return Convert.ToInt32(value)
    End Function

    ''' <summary>
    ''' The names listed for a chip variant in ChipVariantList, joined with ", "; with
    ''' withManufacturer each name is preceded by the chip's manufacturer. An unknown variant gives
    ''' an empty string.
    ''' </summary>
    Public Function GetChipNameListFromChipVariantID(ByVal chipVariantID As Integer, ByVal withManufacturer As Boolean) As String
        Dim table As DataTable = GetDataTable(
            "SELECT l.Name AS Name, m.Name AS Manufacturer FROM ChipVariantList l " &
            "JOIN ChipVariant v ON v.ChipVariantID = l.ChipVariantID " &
            "JOIN Chip c ON c.ChipID = v.ChipID " &
            "LEFT JOIN Manufacturer m ON m.ManufacturerID = c.ManufacturerID " &
            "WHERE l.ChipVariantID = @p0 ORDER BY l.Name", chipVariantID)
        Dim names As New List(Of String)
        For Each row As DataRow In table.Rows
            Dim name As String = CStr(row("Name"))
            If withManufacturer AndAlso Not IsDBNull(row("Manufacturer")) Then
                name = CStr(row("Manufacturer")) & " " & name
            End If
            names.Add(name)
        Next
        Return String.Join(", ", names)
    End Function

    ''' <summary>
    ''' The width of one chip address in bits, or defaultValue when the variant is unknown or its
    ''' chip has no width set.
    ''' </summary>
    Public Function GetChipVariantBitsPerAddress(ByVal chipVariantID As Integer, ByVal defaultValue As Integer) As Integer
        Dim value As Object = ExecuteScalar(
            "SELECT c.BitsPerAddress FROM ChipVariant v JOIN Chip c ON c.ChipID = v.ChipID WHERE v.ChipVariantID = @p0", chipVariantID)
        If value Is Nothing OrElse IsDBNull(value) Then Return defaultValue
        Return Convert.ToInt32(value)
    End Function

    ''' <summary>
    ''' True when the programmer model supports the chip variant (a ProgSupport row in a usable
    ''' SupportState) and the chip has a method for the job. Job and model are matched by their
    ''' names: the job to a ChipMethodType, the model to Programmer.Name. The shipped schema keeps
    ''' one ProgSupport table for every programmer, so forCodeSnippetProgrammer does not change
    ''' the answer.
    ''' </summary>
    Public Function GetFunctionIsSupported(ByVal chipVariantID As Integer, ByVal job As [Enum], ByVal model As [Enum], ByVal forCodeSnippetProgrammer As Boolean) As Boolean
        Dim methodType As ChipMethodType
        If Not TryGetMethodType(job, methodType) Then Return False
        Dim methodColumn As String = GetMethodColumn(methodType)

        Dim sql As String =
            "SELECT COUNT(*) FROM ChipVariant v " &
            "JOIN Chip c ON c.ChipID = v.ChipID " &
            "JOIN ChipMethod cm ON cm.MethodID = c." & methodColumn & " " &
            "JOIN ProgSupport ps ON ps.ChipVariantID = v.ChipVariantID " &
            "JOIN Programmer p ON p.ProgrammerID = ps.ProgrammerID " &
            "JOIN SupportState s ON s.SupportStateID = ps.SupportStateID " &
            "WHERE v.ChipVariantID = @p0 AND p.Name = @p1 COLLATE NOCASE AND s.Usable <> 0"
        Return Convert.ToInt32(ExecuteScalar(sql, chipVariantID, If(model Is Nothing, "", model.ToString()))) > 0
    End Function

    ''' <summary>The Chip column that holds the method of a method type.</summary>
    Private Shared Function GetMethodColumn(ByVal methodType As ChipMethodType) As String
        Select Case methodType
            Case ChipMethodType.ReadSigID : Return "ReadSigID"
            Case ChipMethodType.ReadChip : Return "ReadChipID"
            Case ChipMethodType.ProgramChip : Return "ProgramChipID"
            Case ChipMethodType.EraseChip : Return "EraseChipID"
            Case ChipMethodType.ProtectChip : Return "ProtectChipID"
            Case ChipMethodType.UnprotectChip : Return "UnprotectChipID"
            Case Else : Return "ReadChipOptionsID"
        End Select
    End Function

    ''' <summary>
    ''' The method a programmer job needs: verifying reads the chip, programming after a verify
    ''' programs it, verifying the options reads them.
    ''' </summary>
    Private Shared Function TryGetMethodType(ByVal job As [Enum], ByRef methodType As ChipMethodType) As Boolean
        If job Is Nothing Then Return False
        Select Case job.ToString()
            Case "ReadSignatur"
                methodType = ChipMethodType.ReadSigID
            Case "ReadChip", "VerifyChip"
                methodType = ChipMethodType.ReadChip
            Case "ProgramChip", "ProgramAfterVerify"
                methodType = ChipMethodType.ProgramChip
            Case "EraseChip"
                methodType = ChipMethodType.EraseChip
            Case "ProtectChip"
                methodType = ChipMethodType.ProtectChip
            Case "UnprotectChip"
                methodType = ChipMethodType.UnprotectChip
            Case "ReadChipOptions", "VerifyChipOptions"
                methodType = ChipMethodType.ReadChipOptions
            Case Else
                Return False
        End Select
        Return True
    End Function

End Class

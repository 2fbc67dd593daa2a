Imports System.IO
Imports System.Text
Imports Bridalio.Database

''' <summary>
''' Writes the list of the chips a programmer supports (from the chip database) to a text file:
''' one line per chip variant with manufacturer, name, package, adapter and support state,
''' separated by semicolons.
''' </summary>
Public Class BxChipListExport

    Private Shared ReadOnly mSingleton As New BxChipListExport

    Public Shared ReadOnly Property Singleton As BxChipListExport
        Get
            Return mSingleton
        End Get
    End Property

    ''' <summary>
    ''' Saves the chip list of a programmer, named by its model (for example "BX40") or its chip
    ''' database ID. The chip database keeps one list per model, so hardwareVersion does not change
    ''' the list; it is written into the header.
    ''' </summary>
    Public Sub SaveChipListFile(programmer As String, hardwareVersion As Object, fileName As String)
        Dim programmerID As Integer
        If Not Integer.TryParse(programmer, programmerID) Then
            Dim model As BxDeviceModel
            If Not [Enum].TryParse(programmer, True, model) Then Throw New ArgumentException("Unknown programmer: " & programmer, "programmer")
            programmerID = BxProgrammerUtilities.GetProgrammerIDFromModel(model)
        End If
        Dim table As DataTable = DBAccess.GetInstance(DataBaseEnum.ChipDB).GetDataTable(
            "SELECT COALESCE(m.Name, '') AS Manufacturer, v.Name AS Chip, COALESCE(p.Name, '') AS Package, " &
            "COALESCE(a.Name, '') AS Adapter, COALESCE(s.Name, '') AS State " &
            "FROM ProgSupport ps JOIN ChipVariant v ON v.ChipVariantID = ps.ChipVariantID JOIN Chip c ON c.ChipID = v.ChipID " &
            "LEFT JOIN Manufacturer m ON m.ManufacturerID = c.ManufacturerID LEFT JOIN Package p ON p.PackageID = v.PackageID " &
            "LEFT JOIN Adapter a ON a.AdapterID = ps.AdapterID LEFT JOIN SupportState s ON s.SupportStateID = ps.SupportStateID " &
            "WHERE ps.ProgrammerID = @p0 ORDER BY Manufacturer, Chip", programmerID)
        Dim sb As New StringBuilder
        sb.AppendLine(String.Format("; Chip list of {0} (hardware version {1})", BxProgrammerUtilities.GetModelFromProgrammerID(programmerID), hardwareVersion))
        sb.AppendLine("Manufacturer;Chip;Package;Adapter;Support")
        For Each row As DataRow In table.Rows
            sb.AppendLine(String.Join(";", row("Manufacturer"), row("Chip"), row("Package"), row("Adapter"), row("State")))
        Next
        File.WriteAllText(fileName, sb.ToString(), Encoding.UTF8)
    End Sub

End Class

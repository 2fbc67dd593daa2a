Imports System.IO
Imports Bridalio.Database
Imports Xunit

Public Class DatabaseTests

    ' Stand for the programmer jobs and models of the hardware library, which DBAccess matches by name.
    Private Enum Job
        EraseChip
        ReadChipOptions
        VerifyChip
        None
    End Enum

    Private Enum Model
        BX32
        BX48
    End Enum

    Private Const AT89S52 As Integer = 4
    Private Const AT89C51 As Integer = 1
    Private Const AT89C5114 As Integer = 5

    <Fact>
    Public Sub ChipQueriesReturnTheShippedChips()
        Dim db As DBAccess = DBAccess.GetInstance(DataBaseEnum.ChipDB)

        Assert.Equal("Atmel AT89C5114", db.GetChipNameListFromChipVariantID(AT89C5114, True))
        Assert.Equal("AT89C51, AT89C51-24PC", db.GetChipNameListFromChipVariantID(AT89C51, False))
        Assert.Equal(8, db.GetChipVariantBitsPerAddress(AT89C5114, 0))
        Assert.Equal(0, db.GetChipVariantBitsPerAddress(999, 0))
        Assert.Equal(1, db.GetDataInteger("SELECT ProgramChipWithBufferByDefaultOn FROM Chip WHERE ChipID = " & db.GetChipIDFromChipVariantID(AT89S52), False))
    End Sub

    <Fact>
    Public Sub FunctionSupportNeedsTheProgrammerAndTheChipMethod()
        Dim db As DBAccess = DBAccess.GetInstance()

        Assert.True(db.GetFunctionIsSupported(AT89S52, Job.EraseChip, Model.BX48, False))
        Assert.True(db.GetFunctionIsSupported(AT89S52, Job.VerifyChip, Model.BX48, False))
        ' A 40-pin chip does not fit the 32-pin socket.
        Assert.False(db.GetFunctionIsSupported(AT89S52, Job.EraseChip, Model.BX32, False))
        ' The AT89C51 has no method to read its options.
        Assert.False(db.GetFunctionIsSupported(AT89C51, Job.ReadChipOptions, Model.BX48, False))
        Assert.False(db.GetFunctionIsSupported(AT89S52, Job.None, Model.BX48, False))
    End Sub

    <Fact>
    Public Sub MissingDatabaseFileIsReportedByName()
        ' The production database does not ship.
        Dim ex = Assert.Throws(Of FileNotFoundException)(Function() SqLiteDb.GetDatabaseFilename(DataBaseEnum.ProductionDB, True))
        Dim names As New DatabaseFilenames()
        Assert.Equal(names(DataBaseEnum.ProductionDB), ex.FileName)
        Assert.Equal(String.Empty, SqLiteDb.GetDatabaseFilename(DataBaseEnum.ProductionDB, False))

    End Sub

End Class

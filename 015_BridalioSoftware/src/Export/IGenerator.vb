Imports Bridalio.Database

Namespace Export
    ''' <summary>
    ''' Contract for export generators, given the database and an output folder.
    ''' </summary>
    Public Interface IGenerator

        Sub Generate(ByVal exportNumber As Integer, ByVal db As SqLiteDb, ByVal outputFolder As String)

    End Interface
End Namespace

Imports System.Data
Imports System.Data.SQLite
Imports System.IO

''' <summary>
''' One SQLite database of the program. The file is looked up by its name from DatabaseFilenames
''' in the SearchDirs folders; each query opens its own connection and closes it again.
''' </summary>
Public Class SqLiteDb

    Private Shared ReadOnly _fileNames As New DatabaseFilenames()

    Private ReadOnly _kind As DataBaseEnum

    Public Sub New(ByVal kind As DataBaseEnum)
        _kind = kind
    End Sub

    ''' <summary>The database this object reads.</summary>
    Public ReadOnly Property Kind As DataBaseEnum
        Get
            Return _kind
        End Get
    End Property

    ''' <summary>
    ''' Full path of the database file of kind, taken from the first SearchDirs folder that holds
    ''' it. A kind without a file name, or a file in none of the folders, gives an empty string,
    ''' or with throwIfMissing a FileNotFoundException that names the file.
    ''' </summary>
    Public Shared Function GetDatabaseFilename(ByVal kind As DataBaseEnum, ByVal throwIfMissing As Boolean) As String
        Dim name As String = Nothing
        _fileNames.TryGetValue(kind, name)
        Dim fullPath As String = Nothing
        If Not String.IsNullOrEmpty(name) Then
            fullPath = New SearchDirs().FindFile(name)
        End If
        If fullPath Is Nothing Then
            If throwIfMissing Then
                Throw New FileNotFoundException(String.Format("The database {0} was not found.", kind), name)
            End If
            Return String.Empty
        End If
        Return fullPath
    End Function

    ''' <summary>Opens a new connection to the database file; it throws when the file is missing.</summary>
    Protected Function OpenConnection() As SQLiteConnection
        Dim builder As New SQLiteConnectionStringBuilder()
        builder.DataSource = GetDatabaseFilename(_kind, True)
        builder.FailIfMissing = True
        Dim connection As New SQLiteConnection(builder.ConnectionString)
        connection.Open()
        Return connection
    End Function

    ''' <summary>Runs a query and returns all its rows.</summary>
    Public Function GetDataTable(ByVal sql As String, ByVal ParamArray parameters() As Object) As DataTable
        Using connection As SQLiteConnection = OpenConnection()
            Using cmd As SQLiteCommand = CreateCommand(connection, sql, parameters)
                Using adapter As New SQLiteDataAdapter(cmd)
                    Dim table As New DataTable()
                    adapter.Fill(table)
                    Return table
                End Using
            End Using
        End Using
    End Function

    ''' <summary>Runs a query and returns the first column of its first row, or Nothing.</summary>
    Public Function ExecuteScalar(ByVal sql As String, ByVal ParamArray parameters() As Object) As Object
        Using connection As SQLiteConnection = OpenConnection()
            Using cmd As SQLiteCommand = CreateCommand(connection, sql, parameters)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>Runs a statement and returns the number of rows it changed.</summary>
    Public Function ExecuteNonQuery(ByVal sql As String, ByVal ParamArray parameters() As Object) As Integer
        Using connection As SQLiteConnection = OpenConnection()
            Using cmd As SQLiteCommand = CreateCommand(connection, sql, parameters)
                Return cmd.ExecuteNonQuery()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The first column of the first row as Integer. No row or NULL gives 0, or with
    ''' throwIfEmpty an InvalidOperationException.
    ''' </summary>
    Public Function GetDataInteger(ByVal sql As String, ByVal throwIfEmpty As Boolean) As Integer
        Dim value As Object = ExecuteScalar(sql)
        If value Is Nothing OrElse IsDBNull(value) Then
            If throwIfEmpty Then
                Throw New InvalidOperationException("The query returned no value: " & sql)
            End If
            Return 0
        End If
        Return Convert.ToInt32(value)
    End Function

    ''' <summary>A command that inserts or replaces one row of table.</summary>
    Public Function GetReplaceCommand(ByVal table As String) As ReplaceCommand
        Return New ReplaceCommand(Me, table)
    End Function

    ''' <summary>A command that inserts one row into table.</summary>
    Public Function GetInsertCommand(ByVal table As String) As InsertCommand
        Return New InsertCommand(Me, table)
    End Function

    ''' <summary>A command that deletes the rows of table matching its conditions.</summary>
    Public Function GetDeleteCommand(ByVal table As String) As DeleteCommand
        Return New DeleteCommand(Me, table)
    End Function

    ''' <summary>Values are bound in order to the parameters @p0, @p1, ...</summary>
    Private Shared Function CreateCommand(ByVal connection As SQLiteConnection, ByVal sql As String, ByVal parameters() As Object) As SQLiteCommand
        Dim cmd As SQLiteCommand = connection.CreateCommand()
        cmd.CommandText = sql
        If parameters IsNot Nothing Then
            For i As Integer = 0 To parameters.Length - 1
                cmd.Parameters.AddWithValue("@p" & i.ToString(Globalization.CultureInfo.InvariantCulture), If(parameters(i), DBNull.Value))
            Next
        End If
        Return cmd
    End Function

End Class

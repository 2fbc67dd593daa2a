Imports System.Collections.Specialized
Imports System.Text

''' <summary>
''' Base of the row commands: the table, and the column values in the order they were added.
''' </summary>
Public MustInherit Class DbRowCommand

    Private ReadOnly _db As SqLiteDb
    Private ReadOnly _table As String
    Private ReadOnly _items As New OrderedDictionary(StringComparer.OrdinalIgnoreCase)

    Protected Sub New(ByVal db As SqLiteDb, ByVal table As String)
        _db = db
        _table = table
    End Sub

    Protected ReadOnly Property Db As SqLiteDb
        Get
            Return _db
        End Get
    End Property

    Public ReadOnly Property Table As String
        Get
            Return _table
        End Get
    End Property

    ''' <summary>Column name to value. A value set again replaces the earlier one.</summary>
    Public ReadOnly Property Items As OrderedDictionary
        Get
            Return _items
        End Get
    End Property

    ''' <summary>Runs the command and returns the number of rows changed.</summary>
    Public MustOverride Function Execute() As Integer

    ''' <summary>"verb INTO table (a, b) VALUES (@p0, @p1)" with the values as parameters.</summary>
    Protected Function ExecuteRowStatement(ByVal verb As String) As Integer
        Dim columns As New List(Of String)
        Dim marks As New List(Of String)
        Dim values As New List(Of Object)
        For Each entry As DictionaryEntry In _items
            columns.Add("[" & CStr(entry.Key) & "]")
            marks.Add("@p" & values.Count.ToString(Globalization.CultureInfo.InvariantCulture))
            values.Add(entry.Value)
        Next
        Dim sql As String = String.Format("{0} INTO [{1}] ({2}) VALUES ({3})", verb, _table, String.Join(", ", columns), String.Join(", ", marks))
        Return _db.ExecuteNonQuery(sql, values.ToArray())
    End Function

End Class

''' <summary>Inserts the row, or replaces the row with the same key.</summary>
Public Class ReplaceCommand
    Inherits DbRowCommand

    Friend Sub New(ByVal db As SqLiteDb, ByVal table As String)
        MyBase.New(db, table)
    End Sub

    Public Overrides Function Execute() As Integer
        Return ExecuteRowStatement("REPLACE")
    End Function
End Class

''' <summary>Inserts the row.</summary>
Public Class InsertCommand
    Inherits DbRowCommand

    Friend Sub New(ByVal db As SqLiteDb, ByVal table As String)
        MyBase.New(db, table)
    End Sub

    Public Overrides Function Execute() As Integer
        Return ExecuteRowStatement("INSERT")
    End Function
End Class

''' <summary>Deletes the rows that meet every condition in SqlWhere (all rows when it is empty).</summary>
Public Class DeleteCommand
    Inherits DbRowCommand

    Private ReadOnly _sqlWhere As New List(Of String)

    Friend Sub New(ByVal db As SqLiteDb, ByVal table As String)
        MyBase.New(db, table)
    End Sub

    ''' <summary>Conditions, joined with AND.</summary>
    Public ReadOnly Property SqlWhere As List(Of String)
        Get
            Return _sqlWhere
        End Get
    End Property

    Public Overrides Function Execute() As Integer
        Dim sql As New StringBuilder("DELETE FROM [" & Table & "]")
        If _sqlWhere.Count > 0 Then
            sql.Append(" WHERE (")
            sql.Append(String.Join(") AND (", _sqlWhere))
            sql.Append(")")
        End If
        Return Db.ExecuteNonQuery(sql.ToString())
    End Function
End Class

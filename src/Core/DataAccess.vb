Imports System.Configuration
Imports System.Data
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Core
    ' A connection to the EMR database (connection string "EMR" in web.config).
    ' SQL takes its values as parameters, given as name, value, name, value, ...
    Friend Class DataAccess
        Implements IDisposable

        ''' <summary>
        ''' The connection string is read from configuration each time an instance is made, so every
        ''' DataAccess owns one connection of its own.
        ''' </summary>
        Private ReadOnly Connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("EMR").ConnectionString)

        Public Sub New()
            ' Opened here, the connection stays open for the instance's whole life; callers wrap
            ' the instance in Using so that Dispose closes it.
            Connection.Open()
        End Sub

        Public Function GetTable(Sql As String, ParamArray NamesAndValues() As Object) As DataTable
            Dim Table As New DataTable
            Using Adapter As New NpgsqlDataAdapter(Command(Sql, NamesAndValues))
                ' Fill finds the connection already open and leaves it open, so one instance can
                ' run several queries in turn.
                Adapter.Fill(Table)
            End Using
            Return Table
        End Function

        Public Function GetValue(Sql As String, ParamArray NamesAndValues() As Object) As Object
            Using Cmd As NpgsqlCommand = Command(Sql, NamesAndValues)
                Return Cmd.ExecuteScalar()
            End Using
        End Function

        Public Sub Execute(Sql As String, ParamArray NamesAndValues() As Object)
            Using Cmd As NpgsqlCommand = Command(Sql, NamesAndValues)
                Cmd.ExecuteNonQuery()
            End Using
        End Sub

        Public Function BeginTransaction() As NpgsqlTransaction
            Return Connection.BeginTransaction()
        End Function

        Private Function Command(Sql As String, NamesAndValues() As Object) As NpgsqlCommand
            Dim Cmd As New NpgsqlCommand(Sql, Connection)
            ' Values come in name, value pairs, so an odd count makes the last name read past the
            ' array; for example ("type", 7) binds @type to 7.
            For i As Integer = 0 To NamesAndValues.Length - 1 Step 2
                ' A value of Nothing is sent as DBNull.Value, so it binds as SQL NULL.
                Cmd.Parameters.AddWithValue(NamesAndValues(i), If(NamesAndValues(i + 1), DBNull.Value))
            Next
            Return Cmd
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Connection.Dispose()
        End Sub
    End Class
End Namespace

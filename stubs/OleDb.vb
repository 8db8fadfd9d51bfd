' Stand-in for System.Data.OleDb, compiled into the program off Windows, where Mono has no OLE DB
' provider for the Access database (recept.mdb). Each command's SQL runs as given, with its
' positional ? values, on the SQLite file that the connection string's Data Source names, through
' Mono.Data.Sqlite. Only the members that the forms call are here.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Friend ReadOnly DataSource As String

        Public Sub New(ByVal connectionString As String)
            Dim builder As New DbConnectionStringBuilder()
            builder.ConnectionString = connectionString
            DataSource = builder("Data Source")
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand(Me)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Friend ReadOnly Connection As OleDbConnection
        Public CommandText As String = ""
        Public ReadOnly Parameters As New OleDbParameterCollection

        Friend Sub New(ByVal connection As OleDbConnection)
            Me.Connection = connection
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Values As New List(Of Object)

        ''' <summary>
        ''' OLE DB binds the ? marks by position, so the name is not used.
        ''' </summary>
        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Values.Add(value)
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Private ReadOnly selectCommand As OleDbCommand

        Public Sub New(ByVal selectCommand As OleDbCommand)
            Me.selectCommand = selectCommand
        End Sub

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Dim builder As New SqliteConnectionStringBuilder()
            builder.DataSource = selectCommand.Connection.DataSource
            builder.FailIfMissing = True
            Using con As New SqliteConnection(builder.ConnectionString)
                con.Open()
                Using cmd As SqliteCommand = con.CreateCommand()
                    cmd.CommandText = selectCommand.CommandText
                    For Each value As Object In selectCommand.Parameters.Values
                        cmd.Parameters.Add(New SqliteParameter() With {.Value = value})
                    Next
                    Using adapter As New SqliteDataAdapter(cmd)
                        Return adapter.Fill(dataTable)
                    End Using
                End Using
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace

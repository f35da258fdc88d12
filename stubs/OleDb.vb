' Stand-in for the Access database engine behind System.Data.OleDb, compiled into the Linux build
' only: Mono has no OleDb. These classes shadow System.Data's of the same names and hand each call on
' to SQLite through Mono.Data.Sqlite, on the file that the connection string's Data Source names.
' The "?" placeholders are bound by position, as OLE DB does; parameter names are ignored. User ID
' and password parts of the connection string are ignored: the database holds no users.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Friend ReadOnly Inner As New SqliteConnection()

        Public Property ConnectionString As String

        ''' <summary>
        ''' Opens the file named by Data Source, and fails, as the engine does, when there is no
        ''' such file or the file is not a database.
        ''' </summary>
        Public Sub Open()
            Dim source As String = ""
            For Each part As String In ConnectionString.Split(";"c)
                Dim pair() As String = part.Split(New Char() {"="c}, 2)
                If pair.Length = 2 AndAlso pair(0).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                    source = pair(1).Trim()
                End If
            Next
            If Not IO.File.Exists(source) Then
                Throw New IO.FileNotFoundException("ファイル '" & source & "' が見つかりません。", source)
            End If
            Inner.ConnectionString = "Data Source=" & source
            Inner.Open()
            Try
                Using check As SqliteCommand = Inner.CreateCommand()
                    check.CommandText = "SELECT COUNT(*) FROM sqlite_master"
                    check.ExecuteScalar()
                End Using
            Catch
                Inner.Close()
                Throw
            End Try
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub

        Public Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction(Inner.BeginTransaction())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public Class OleDbTransaction
        Friend ReadOnly Inner As SqliteTransaction

        Friend Sub New(ByVal inner As SqliteTransaction)
            Me.Inner = inner
        End Sub

        Public Sub Commit()
            Inner.Commit()
        End Sub

        Public Sub Rollback()
            Inner.Rollback()
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Values As New List(Of Object)

        Public Sub Clear()
            Values.Clear()
        End Sub

        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Values.Add(value)
        End Sub
    End Class

    Public Class OleDbCommand
        Public Property Connection As OleDbConnection
        Public Property Transaction As OleDbTransaction
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        ''' <summary>
        ''' The SQLite command for this one call, its parameters unnamed so that SQLite binds them to
        ''' the "?" placeholders in order.
        ''' </summary>
        Friend Function Build() As SqliteCommand
            Dim cmd As New SqliteCommand(CommandText, Connection.Inner)
            If Transaction IsNot Nothing Then
                cmd.Transaction = Transaction.Inner
            End If
            For Each value As Object In Parameters.Values
                cmd.Parameters.Add(New SqliteParameter() With {.Value = value})
            Next
            Return cmd
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = Build()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using cmd As SqliteCommand = Build()
                Return cmd.ExecuteScalar()
            End Using
        End Function
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly command As OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            command = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Sub New(ByVal selectCommand As OleDbCommand)
            command = selectCommand
        End Sub

        ''' <summary>
        ''' Opens a closed connection for the query and closes it again, as a data adapter does.
        ''' </summary>
        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Dim opened As Boolean = command.Connection.Inner.State <> ConnectionState.Open
            If opened Then
                command.Connection.Open()
            End If
            Try
                Using cmd As SqliteCommand = command.Build(), adapter As New SqliteDataAdapter(cmd)
                    Return adapter.Fill(dataSet, srcTable)
                End Using
            Finally
                If opened Then
                    command.Connection.Close()
                End If
            End Try
        End Function
    End Class

End Namespace

' Stand-in for the Jet OLE DB provider (Microsoft.Jet.OLEDB.4.0), a Windows DLL; Mono's own
' System.Data.OleDb throws NotImplementedException. Compiled into b5, these classes take the place
' of System.Data's and hand on to Mono.Data.Sqlite: every .mdb and month file is a SQLite database.
' Only the members that b5 calls are here.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Sqlite As New SqliteConnection()
        Private _connectionString As String

        Public Sub New()
        End Sub

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ' Of the Jet connection string only the Data Source counts: the database file.
        Public Property ConnectionString As String
            Get
                Return _connectionString
            End Get
            Set(value As String)
                _connectionString = value
                Sqlite.ConnectionString = "Data Source=" + LocalPath(Regex.Match(value, "Data Source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value)
            End Set
        End Property

        ' A file name of the code's, with its backslashes made the machine's separators.
        Friend Shared Function LocalPath(file As String) As String
            Return file.Replace("\"c, Path.DirectorySeparatorChar)
        End Function

        Public Sub Open()
            Sqlite.Open()
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        ' Jet's "[table] IN 'file'": a table of another database file.
        Private Shared ReadOnly JetTableIn As New Regex("(\[?\w+\]?)\s+in\s+'([^']*)'", RegexOptions.IgnoreCase)

        Public Property CommandText As String
        Public Property Connection As OleDbConnection

        Public Sub New()
        End Sub

        Public Sub New(cmdText As String, connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public ReadOnly Property Parameters As New OleDbParameterCollection

        ' A SQLite command for commandText, its ? parameters bound by position as Jet binds them.
        Friend Function Jet(commandText As String) As SqliteCommand
            Dim command As New SqliteCommand(commandText, Connection.Sqlite)
            For Each value In Parameters.Values
                command.Parameters.AddWithValue(Nothing, value)
            Next
            Return command
        End Function

        Public Function ExecuteScalar() As Object
            Using command = Jet(CommandText)
                Return command.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteNonQuery() As Integer
            Dim inFile As Match = JetTableIn.Match(CommandText)
            If Not inFile.Success Then
                Using command = Jet(CommandText)
                    Return command.ExecuteNonQuery()
                End Using
            End If

            ' SQLite reads the other file's table once that file is attached.
            Dim attach As New SqliteCommand("attach database ? as jetin", Connection.Sqlite)
            attach.Parameters.AddWithValue(Nothing, OleDbConnection.LocalPath(inFile.Groups(2).Value))
            attach.ExecuteNonQuery()
            attach.Dispose()
            Try
                Using command = Jet(JetTableIn.Replace(CommandText, "jetin.$1"))
                    Return command.ExecuteNonQuery()
                End Using
            Finally
                Using detach As New SqliteCommand("detach database jetin", Connection.Sqlite)
                    detach.ExecuteNonQuery()
                End Using
            End Try
        End Function

        ' Nothing to release: each run's SQLite command is released when it has run.
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ' The values of a command's ? parameters, in order; Jet does not go by their names.
    Public Class OleDbParameterCollection
        Friend ReadOnly Values As New List(Of Object)

        Public Sub AddWithValue(parameterName As String, value As Object)
            Values.Add(value)
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Public ReadOnly Property SelectCommand As OleDbCommand

        Public Sub New(selectCommandText As String, selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Function Fill(dataSet As DataSet) As Integer
            Using command = SelectCommand.Jet(SelectCommand.CommandText)
                Return New SqliteDataAdapter(command).Fill(dataSet)
            End Using
        End Function

        Public Function Fill(dataTable As DataTable) As Integer
            Using command = SelectCommand.Jet(SelectCommand.CommandText)
                Return New SqliteDataAdapter(command).Fill(dataTable)
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            SelectCommand.Dispose()
        End Sub
    End Class
End Namespace

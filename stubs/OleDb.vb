' Stand-in for the Jet OLE DB provider (System.Data.OleDb with Microsoft.Jet.OLEDB.4.0).
' Mono's OleDb classes throw NotImplementedException on every call and Jet does not exist on Linux,
' so the programs compile this file in: a type declared in the project's own source wins over
' System.Data's type of the same name. It holds only the members the programs call and hands on
' to SQLite through Mono.Data.Sqlite.
' The "data source=" file of the connection string is opened as a SQLite database (backslashes
' turned into "/", doubled separators collapsed); a missing file is an error and is never created.
' The provider and the "Jet OLEDB:Database Password" are ignored: SQLite has neither.
' "?" placeholders bind by position, as Jet's do, whatever name AddWithValue is given.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Private ReadOnly ConnectionString As String = ""
        Friend Sqlite As SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                If Sqlite Is Nothing Then Return ConnectionState.Closed
                Return Sqlite.State
            End Get
        End Property

        Public Sub Open()
            Dim FilePath As String = ""
            For Each Part As String In ConnectionString.Split(";"c)
                Dim KeyValue() As String = Part.Split(New Char() {"="c}, 2)
                If KeyValue.Length = 2 AndAlso KeyValue(0).Trim.ToLowerInvariant = "data source" Then
                    FilePath = KeyValue(1).Trim.Replace("\", "/")
                End If
            Next
            While FilePath.Contains("//")
                FilePath = FilePath.Replace("//", "/")
            End While
            If FilePath = "" OrElse Not IO.File.Exists(FilePath) Then
                Throw New IO.FileNotFoundException("Database file not found: " & FilePath, FilePath)
            End If
            Close()
            Sqlite = New SqliteConnection("Data Source=" & FilePath & ";FailIfMissing=True")
            Sqlite.Open()
        End Sub

        Public Sub Close()
            If Sqlite Is Nothing Then Return
            Sqlite.Dispose()
            Sqlite = Nothing
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Values As New List(Of Object)

        ' The name is not bound: Jet matches "?" placeholders by position.
        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Values.Add(value)
        End Sub
    End Class

    Public Class OleDbCommand
        Private ReadOnly Sql As String
        Private ReadOnly Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            Sql = cmdText
            Me.Connection = connection
        End Sub

        Friend Function ToSqlite() As SqliteCommand
            If Connection Is Nothing OrElse Connection.Sqlite Is Nothing Then
                Throw New InvalidOperationException("The connection is not open.")
            End If
            Dim Command As New SqliteCommand(Sql, Connection.Sqlite)
            For Each Value As Object In Parameters.Values
                Command.Parameters.Add(New SqliteParameter With {.Value = Value})
            Next
            Return Command
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using Command As SqliteCommand = ToSqlite()
                Return Command.ExecuteNonQuery()
            End Using
        End Function
    End Class

    Public Class OleDbDataAdapter
        Public Property SelectCommand As OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        ' Fills the DataSet's table "Table", as Jet's adapter does; a second Fill of the same
        ' DataSet adds its rows and any new columns to that table.
        Public Function Fill(ByVal dataSet As DataSet) As Integer
            Using Command As SqliteCommand = SelectCommand.ToSqlite(), Adapter As New SqliteDataAdapter(Command)
                Return Adapter.Fill(dataSet)
            End Using
        End Function
    End Class

End Namespace

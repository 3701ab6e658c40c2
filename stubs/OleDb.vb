' Stand-in for System.Data.OleDb, which Mono does not implement (and whose Jet provider exists
' only on Windows): the members that Form1 calls, handing the work on to Mono.Data.Sqlite.
' DATA SOURCE of the OLE DB connection string names an SQLite file; a missing file is an error.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

	Public Class OleDbConnection
		Friend ReadOnly Inner As SqliteConnection

		Public Sub New(connectionString As String)
			Inner = New SqliteConnection(ToSqlite(connectionString))
		End Sub

		Friend Shared Function ToSqlite(connectionString As String) As String
			Dim builder As New DbConnectionStringBuilder()
			builder.ConnectionString = connectionString
			Dim path As String = CStr(builder("Data Source")).Replace("\", "/")
			Return "Data Source=" & path & ";FailIfMissing=True"
		End Function
	End Class


	Public Class OleDbCommand
		Friend ReadOnly Inner As SqliteCommand

		Public Sub New(commandText As String, connection As OleDbConnection)
			Inner = New SqliteCommand(commandText, connection.Inner)
		End Sub
	End Class


	Public Class OleDbDataAdapter
		Friend ReadOnly Inner As SqliteDataAdapter

		Public Sub New()
			Inner = New SqliteDataAdapter()
		End Sub

		Public Sub New(selectCommandText As String, selectConnectionString As String)
			Inner = New SqliteDataAdapter(selectCommandText, OleDbConnection.ToSqlite(selectConnectionString))
		End Sub

		Public WriteOnly Property ContinueUpdateOnError As Boolean
			Set(value As Boolean)
				Inner.ContinueUpdateOnError = value
			End Set
		End Property

		Public WriteOnly Property SelectCommand As OleDbCommand
			Set(value As OleDbCommand)
				Inner.SelectCommand = value.Inner
			End Set
		End Property

		Public Function Fill(dataSet As DataSet, srcTable As String) As Integer
			Return Inner.Fill(dataSet, srcTable)
		End Function

		Public Function Update(dataSet As DataSet, srcTable As String) As Integer
			Return Inner.Update(dataSet, srcTable)
		End Function
	End Class


	Public Class OleDbCommandBuilder
		Public Sub New(adapter As OleDbDataAdapter)
			' The builder follows the adapter's RowUpdating event to make its commands.
			Dim builder As New SqliteCommandBuilder(adapter.Inner)
		End Sub
	End Class

End Namespace

' Stand-in for the Jet OLE DB provider, which Mono does not have ("OleDb is not implemented").
' The four OleDb classes that mdbConnectClass uses, with only the members it calls, handing on to
' Mono.Data.Sqlite: "Data Source" names an SQLite file that holds the Access tables. MigrVDB
' compiles this file only when not building on Windows, where the real provider serves.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

Public Class OleDbConnection
    Friend ReadOnly Connection As SqliteConnection

    Public Sub New(ByVal connectionString As String)
        Dim builder As New Common.DbConnectionStringBuilder With {.ConnectionString = connectionString}
        Connection = New SqliteConnection("Data Source=" & CStr(builder("Data Source")))
    End Sub

    Public Sub Open()
        Connection.Open()
    End Sub
End Class

Public Class OleDbCommand
    Friend ReadOnly Command As SqliteCommand

    Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
        Command = New SqliteCommand(commandText, connection.Connection)
    End Sub
End Class

Public Class OleDbDataAdapter
    Friend ReadOnly Adapter As New SqliteDataAdapter
    Private m_SelectCommand As OleDbCommand

    Public Property SelectCommand() As OleDbCommand
        Get
            Return m_SelectCommand
        End Get
        Set(ByVal value As OleDbCommand)
            m_SelectCommand = value
            Adapter.SelectCommand = value.Command
        End Set
    End Property

    Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
        Return Adapter.Fill(dataSet, srcTable)
    End Function

    Public Function Update(ByVal dataTable As DataTable) As Integer
        Return Adapter.Update(dataTable)
    End Function
End Class

Public Class OleDbCommandBuilder
    Private ReadOnly builder As SqliteCommandBuilder

    Public Sub New(ByVal adapter As OleDbDataAdapter)
        builder = New SqliteCommandBuilder(adapter.Adapter)
    End Sub

    Public Function GetUpdateCommand() As SqliteCommand
        Return builder.GetUpdateCommand()
    End Function
End Class

End Namespace

Imports System.Data.SqlClient

Namespace QUAVAREL.VV.DB
''' <summary>
''' Holds the one SqlConnection that the table classes share. OpenConnection may be called while
''' the connection is already open.
''' </summary>
Public Class clsConnectionProvider

    Private m_scoDBConnection As New SqlConnection
    Private m_sConnectionString As String

    ''' <summary>
    ''' Reaches the connection while it is closed; an open one takes it at its next opening.
    ''' </summary>
    Public Property sConnectionString() As String
        Get
            sConnectionString = m_sConnectionString
        End Get
        Set(ByVal Value As String)
            m_sConnectionString = Value
            If m_scoDBConnection.State = ConnectionState.Closed Then m_scoDBConnection.ConnectionString = Value
        End Set
    End Property

    Public ReadOnly Property scoDBConnection() As SqlConnection
        Get
            scoDBConnection = m_scoDBConnection
        End Get
    End Property

    Public Sub OpenConnection()
        If m_scoDBConnection.State = ConnectionState.Open Then Exit Sub
        m_scoDBConnection.ConnectionString = m_sConnectionString
        m_scoDBConnection.Open()
    End Sub

    Public Sub CloseConnection(ByVal bCommitPendingTransaction As Boolean)
        m_scoDBConnection.Close()
    End Sub
End Class
End Namespace

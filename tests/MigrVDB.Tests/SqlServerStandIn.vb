Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the SQL Server stand-in on a free loopback port with a new database from ITSM.sql (one
''' for each test) and points the program's connection string (globals.connstr, conn) at it.
''' </summary>
Public Class SqlServerStandIn
    Implements IDisposable

    Private ReadOnly server As Process
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim port = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        Dim bin = AppDomain.CurrentDomain.BaseDirectory
        server = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}"" ""{3}""",
            Path.Combine(bin, "SqlServer.exe"), port, Path.Combine(Folder, "itsm.db"), Path.Combine(bin, "ITSM.sql"))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        server.StandardOutput.ReadLine()
        connstr = "Data Source=127.0.0.1," & port & ";Initial Catalog=ITSM;User ID=sa;Password=sa"
        conn = New clsConnectionProvider
        conn.sConnectionString = connstr
    End Sub

    ''' <summary>
    ''' The rows that a query returns, through its own connection.
    ''' </summary>
    Public Function Query(ByVal sql As String) As DataRowCollection
        Dim dt As New DataTable
        Using da As New SqlClient.SqlDataAdapter(sql, connstr)
            da.Fill(dt)
        End Using
        Return dt.Rows
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        SqlClient.SqlConnection.ClearAllPools()
        server.Kill()
        server.WaitForExit()
        Directory.Delete(Folder, True)
    End Sub
End Class

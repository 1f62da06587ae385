Imports System.Data.SqlClient
Imports System.Reflection
Imports MigrVDB.QUAVAREL.VV.DB

Namespace DB
''' <summary>
''' Base of every table class cls&lt;Table&gt;: the table is the class name without "cls", each
''' SqlTypes property is a column (the name without its type prefix: i, s, b, f, or da for
''' SqlDateTime), and the first property is the key. Works with the connection open or closed.
''' </summary>
Public Class clsDBInteractionBase
    Implements ICommonDBAccess

    Private m_cpMainConnectionProvider As clsConnectionProvider

    Public Property cpMainConnectionProvider() As clsConnectionProvider
        Get
            cpMainConnectionProvider = m_cpMainConnectionProvider
        End Get
        Set(ByVal Value As clsConnectionProvider)
            m_cpMainConnectionProvider = Value
        End Set
    End Property

    Public Sub Dispose()
    End Sub

    Private ReadOnly Property Tablename() As String
        Get
            Return Me.GetType().Name.Substring(3)
        End Get
    End Property

    ''' <summary>
    ''' The column properties in the order of their declaration.
    ''' </summary>
    Private Function Columns() As List(Of PropertyInfo)
        Dim list As New List(Of PropertyInfo)
        For Each p As PropertyInfo In Me.GetType().GetProperties()
            If GetType(SqlTypes.INullable).IsAssignableFrom(p.PropertyType) Then list.Add(p)
        Next
        list.Sort(Function(a, b) a.MetadataToken.CompareTo(b.MetadataToken))
        Return list
    End Function

    Private Shared Function Columnname(ByVal p As PropertyInfo) As String
        If p.PropertyType Is GetType(SqlTypes.SqlDateTime) Then Return p.Name.Substring(2)
        Return p.Name.Substring(1)
    End Function

    ''' <summary>
    ''' Runs the statement with the given properties as parameters and returns what it selects.
    ''' Fill opens and closes a closed connection and leaves an open one open.
    ''' </summary>
    Private Function Execute(ByVal sql As String, ByVal parameters As IEnumerable(Of PropertyInfo)) As DataTable
        Dim cmd As New SqlCommand(sql, cpMainConnectionProvider.scoDBConnection)
        For Each p As PropertyInfo In parameters
            Dim value As Object = p.GetValue(Me, Nothing)
            cmd.Parameters.AddWithValue("@" & p.Name, If(value.IsNull, DBNull.Value, value.Value))
        Next
        Return Fill(cmd)
    End Function

    Protected Function Fill(ByVal cmd As SqlCommand) As DataTable
        Dim dt As New DataTable(Tablename)
        Dim da As New SqlDataAdapter(cmd)
        Try
            da.Fill(dt)
        Finally
            da.Dispose()
            cmd.Dispose()
        End Try
        Return dt
    End Function

    Public Function Insert() As Boolean Implements ICommonDBAccess.Insert
        Dim cols = Columns()
        Execute("INSERT INTO " & Tablename & " (" & String.Join(", ", cols.ConvertAll(Function(p) Columnname(p))) & _
                ") VALUES (" & String.Join(", ", cols.ConvertAll(Function(p) "@" & p.Name)) & ")", cols)
        Return True
    End Function

    Public Function Update() As Boolean Implements ICommonDBAccess.Update
        Dim cols = Columns()
        Execute("UPDATE " & Tablename & " SET " & String.Join(", ", cols.ConvertAll(Function(p) Columnname(p) & "=@" & p.Name)) & _
                " WHERE " & Columnname(cols(0)) & "=@" & cols(0).Name, cols)
        Return True
    End Function

    Public Function Delete() As Boolean Implements ICommonDBAccess.Delete
        Dim key = Columns()(0)
        Execute("DELETE FROM " & Tablename & " WHERE " & Columnname(key) & "=@" & key.Name, {key})
        Return True
    End Function

    ''' <summary>
    ''' Reads the row of the key and sets every property from it, a DBNull column to Null.
    ''' </summary>
    Public Function SelectOne() As DataTable Implements ICommonDBAccess.SelectOne
        Dim cols = Columns()
        Dim dt = Execute("SELECT * FROM " & Tablename & " WHERE " & Columnname(cols(0)) & "=@" & cols(0).Name, {cols(0)})
        If dt.Rows.Count > 0 Then
            For Each p As PropertyInfo In cols
                Dim value As Object = dt.Rows(0)(Columnname(p))
                If value Is DBNull.Value Then
                    p.SetValue(Me, p.PropertyType.GetField("Null").GetValue(Nothing), Nothing)
                Else
                    p.SetValue(Me, Activator.CreateInstance(p.PropertyType, value), Nothing)
                End If
            Next
        End If
        Return dt
    End Function

    Public Function SelectAll() As DataTable Implements ICommonDBAccess.SelectAll
        Return Execute("SELECT * FROM " & Tablename, New PropertyInfo() {})
    End Function
End Class
End Namespace

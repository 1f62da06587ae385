' Loads a database table's rows into a DataSet through stored procedures whose names are built
' from the table name, and writes edits back. A constructor sets Tablename and then loads right
' away: either the plain selectall procedure, or a "bottomtable" procedure filtered by a key
' value, a Fokus number and an employee number. Save_Data first reloads the plain select result
' into BaseData. It then builds update and insert commands with one parameter for each column that
' appears in both result sets, and lets the adapter push the changed rows. Every load and save
' shares one connection and one adapter. Each load sets the connection string from
' globals.connstr, opens the connection and closes it again in a Finally block.
Imports System.Data
Imports System.data.sqlclient


Namespace QUAVAREL.VV.Sysadmin
Public Class DomainTable

    ''' <summary>
    ''' UpdateCommand and InsertCommand are rebuilt on every Save_Data call; selectcommand is reused
    ''' by Load_Data, which clears its parameters first.
    ''' </summary>
    Private UpdateCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand()
    Private InsertCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand()
    Private selectcommand As SqlClient.SqlCommand = New SqlClient.SqlCommand()
    ''' <summary>
    ''' BaseData holds only the plain selectall result, which Save_Data uses to decide which columns
    ''' get parameters.
    ''' </summary>
    Private BaseData As DataSet = New DataSet()
    Private connection As SqlClient.SqlConnection = New SqlClient.SqlConnection()
    ''' <summary>
    ''' One adapter serves every load and Save_Data: each load replaces its SelectCommand, and the
    ''' generators set its UpdateCommand and InsertCommand.
    ''' </summary>
    Private da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter("", connection)
    Private m_tablename As String
    Private m_selectproc As String
    ''' <summary>
    ''' Created up front so that Tables.Clear in the load methods works before any data has been
    ''' loaded.
    ''' </summary>
    Private m_Tabledata As New DataSet
    Public Property Tablename() As String
        Get
            Return m_tablename
        End Get
        Set(ByVal Value As String)
            m_tablename = Value
        End Set
    End Property

    ''' <summary>
    ''' The name is derived from Tablename on every read, e.g. Tablename "Rolle" gives
    ''' "pr_Rolle_selectall".
    ''' </summary>
    Public Property Select_Proc() As String
        Get
            Return "pr_" + Tablename + "_selectall"
        End Get
        Set(ByVal Value As String)
            m_selectproc = "pr_" + Tablename + "_selectall"
        End Set
    End Property
    Public Property Update_Proc() As String
        Get
            Return "pr_" + Tablename + "_Update"
        End Get
        Set(ByVal Value As String)
            m_selectproc = "pr_" + Tablename + "_Update"
        End Set
    End Property
    Public Property Insert_Proc() As String
        Get
            Return "pr_" + Tablename + "_Insert"
        End Get
        Set(ByVal Value As String)
            m_selectproc = "pr_" + Tablename + "_Update"
        End Set
    End Property
    'Grundtabelle + Kindtabelle
    Public Property Select_Proc_Bottomtable() As String
        Get
            Return "pr_" + Tablename + "_selectall_bottomtable"
        End Get
        Set(ByVal Value As String)
            m_selectproc = "pr_" + Tablename + "_selectall_bottomtable"
        End Set
    End Property
    Public Property Update_Proc_Bottomtable() As String
        Get
            Return "pr_" + Tablename + "_Update_bottomtable"
        End Get
        Set(ByVal Value As String)
            m_selectproc = "pr_" + Tablename + "_Update_bottomtable"
        End Set
    End Property
    Public Property Insert_Proc_Bottomtable() As String
        Get
            Return "pr_" + Tablename + "_Insert_bottomtable"
        End Get
        Set(ByVal Value As String)
            m_selectproc = "pr_" + Tablename + "_Update_bottomtable"
        End Set
    End Property

    Public Property Tabledata() As DataSet
        Get
            Return m_Tabledata
        End Get
        Set(ByVal Value As DataSet)
            m_Tabledata = Value
        End Set
    End Property

    ''' <summary>
    ''' With the default empty Keyvalue it loads all rows through Load_Data; with a non-empty
    ''' Keyvalue nothing is loaded and Tabledata stays empty. Fokus is not read.
    ''' </summary>
    Public Sub New(ByVal tablename As String, Optional ByVal Fokus As Integer = 0, Optional ByVal Keyvalue As String = "")
        Me.Tablename = tablename
        If Keyvalue = "" Then
            Load_Data()
        Else
        End If
    End Sub

    Public Sub New(ByVal tablename As String, ByVal Fokus As Integer, ByVal Keyvalue As String, ByVal mitarbeiternr As Integer)
        Me.Tablename = tablename
        ' An empty key falls back to the unfiltered selectall load, and any other key goes to the
        ' filtered bottomtable procedure with the given Fokus.
        If Keyvalue = "" Then
            Load_Data()
        Else
            Load_Data_MA_Fokus(tablename, Fokus, Keyvalue, mitarbeiternr)
        End If
    End Sub
    'Konstruktor for Rollen

    Public Sub New(ByVal tablename As String, ByVal keyvalue As String, ByVal mitarbeiternr As Integer)
        ' This overload always loads through the bottomtable procedure; Load_Data_MA sends @Fokus
        ' as 0.
        Me.Tablename = tablename
        Load_Data_MA(tablename, keyvalue, mitarbeiternr)
    End Sub
    Public Sub Load_Data_MA(ByVal tablename As String, ByVal KeyValue As String, ByVal mitarbeiternr As Integer)
        ' Clearing first means Fill creates a fresh "Domaintable" instead of merging rows into one
        ' left over from an earlier load.
        Tabledata.Tables.Clear()
        Dim mycommand As New SqlClient.SqlCommand
        mycommand.CommandText = Select_Proc_Bottomtable
        mycommand.Parameters.Add("@iErrorCode", SqlDbType.Int, 4)
        mycommand.Parameters.Add("@Fokus", SqlDbType.Int, 4)
        mycommand.Parameters.Add("@KeyValue", SqlDbType.VarChar, 255)
        mycommand.Parameters.Add("@mitarbeiternr", SqlDbType.VarChar, 255)
        mycommand.Parameters(0).Value = 0
        mycommand.Parameters(1).Value = 0
        mycommand.Parameters(2).Value = KeyValue
        mycommand.Parameters(3).Value = mitarbeiternr
        mycommand.CommandType = CommandType.StoredProcedure
        mycommand.Connection = connection
        Try

            ' The connection string is read at every load, so globals.connstr must be set before
            ' any constructor runs. It can only be assigned while the connection is closed, which
            ' the Finally block below ensures.
            connection.ConnectionString = globals.connstr
            connection.Open()
            da.SelectCommand = mycommand
            ' The table is named "Domaintable", and after the clear it is Tables(0), the table
            ' that Save_Data later updates.
            da.Fill(Tabledata, "Domaintable")

        Catch ex As Exception
            ' Errors are shown in a message box and not rethrown, so the caller may be left with
            ' an empty Tabledata.
            MsgBox(ex.Message)
        Finally
            connection.Close()
            da.Dispose()
            mycommand.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as Load_Data_MA, but the caller's Fokus is passed; KeyValue and mitarbeiternr
    ''' narrow the bottomtable result.
    ''' </summary>
    Public Sub Load_Data_MA_Fokus(ByVal tablename As String, ByVal Fokus As Integer, ByVal KeyValue As String, ByVal mitarbeiternr As Integer)
        Tabledata.Tables.Clear()
        Dim mycommand As New SqlClient.SqlCommand
        mycommand.CommandText = Select_Proc_Bottomtable
        mycommand.Parameters.Add("@iErrorCode", SqlDbType.Int, 4)
        mycommand.Parameters.Add("@Fokus", SqlDbType.Int, 4)
        mycommand.Parameters.Add("@KeyValue", SqlDbType.VarChar, 255)
        mycommand.Parameters.Add("@mitarbeiternr", SqlDbType.VarChar, 255)
        mycommand.Parameters(0).Value = 0
        mycommand.Parameters(1).Value = Fokus
        mycommand.Parameters(2).Value = KeyValue
        mycommand.Parameters(3).Value = mitarbeiternr
        mycommand.CommandType = CommandType.StoredProcedure
        mycommand.Connection = connection
        Try

            connection.ConnectionString = globals.connstr
            connection.Open()
            da.SelectCommand = mycommand
            da.Fill(Tabledata, "Domaintable")

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            connection.Close()
            da.Dispose()
            mycommand.Dispose()
        End Try
    End Sub

    Public Overridable Sub Load_Data()
        Tabledata.Tables.Clear()
        selectcommand.CommandText = Select_Proc
        selectcommand.Parameters.Clear()
        selectcommand.Parameters.Add("@iErrorCode", SqlDbType.Int, 4)
        selectcommand.Parameters(0).Value = 0

        selectcommand.CommandType = CommandType.StoredProcedure
        selectcommand.Connection = connection
        Try

            connection.ConnectionString = globals.connstr
            connection.Open()
            da.SelectCommand = selectcommand

            da.Fill(Tabledata, "Domaintable")

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            connection.Close()
            da.Dispose()
            selectcommand.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Runs the same selectall procedure as Load_Data but fills BaseData under "Basedata", giving
    ''' Save_Data the column set of the base table alone.
    ''' </summary>
    Private Sub Load_BaseData()
        BaseData.Tables.Clear()
        Dim basecommand As New SqlClient.SqlCommand
        basecommand.CommandText = Select_Proc
        basecommand.Parameters.Add("@iErrorCode", SqlDbType.Int, 4)
        basecommand.Parameters(0).Value = 0
        basecommand.CommandType = CommandType.StoredProcedure
        basecommand.Connection = connection
        Try
            connection.ConnectionString = globals.connstr
            connection.Open()
            da.SelectCommand = basecommand
            da.Fill(BaseData, "Basedata")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            connection.Close()
            da.Dispose()
            basecommand.Dispose()
        End Try
    End Sub
    Private Sub Generate_Update_Statement()
        Dim col As DataColumn
        Dim col1 As DataColumn

        Dim found As Boolean = False
        UpdateCommand.CommandText = Update_Proc
        UpdateCommand.CommandType = CommandType.StoredProcedure
        UpdateCommand.Connection = connection
        UpdateCommand.Parameters.Clear()
        For Each col In Me.Tabledata.Tables(0).Columns
            found = False
            For Each col1 In Me.BaseData.Tables(0).Columns
                If col.ColumnName = col1.ColumnName Then
                    found = True
                    Exit For
                End If
            Next
            If found Then UpdateCommand.Parameters.Add(New SqlClient.SqlParameter(Get_Prefix(col) & col.ColumnName, Get_SqlDBType(col), Get_Data_Fieldlen(col), col.ColumnName))
        Next
        ' @iErrorcode is always added last, with the value 0.
        UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@iErrorcode", SqlDbType.Int, 4))
        UpdateCommand.Parameters("@iErrorcode").Value = 0
        da.UpdateCommand = UpdateCommand
    End Sub
    ''' <summary>
    ''' Builds the insert command from the same column matching as Generate_Update_Statement, but
    ''' calls Insert_Proc.
    ''' </summary>
    Private Sub Generate_Insert_Statement()
        Dim col As DataColumn
        Dim col1 As DataColumn

        Dim found As Boolean = False
        InsertCommand.CommandText = Insert_Proc
        InsertCommand.CommandType = CommandType.StoredProcedure
        InsertCommand.Connection = connection
        InsertCommand.Parameters.Clear()
        For Each col In Me.Tabledata.Tables(0).Columns
            found = False
            For Each col1 In Me.BaseData.Tables(0).Columns
                If col.ColumnName = col1.ColumnName Then
                    found = True
                    Exit For
                End If
            Next
            If found Then InsertCommand.Parameters.Add(New SqlClient.SqlParameter(Get_Prefix(col) & col.ColumnName, Get_SqlDBType(col), Get_Data_Fieldlen(col), col.ColumnName))
        Next
        InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@iErrorcode", SqlDbType.Int, 4))
        InsertCommand.Parameters("@iErrorcode").Value = 0
        da.InsertCommand = InsertCommand
    End Sub
    Private Function Get_Prefix(ByVal col As DataColumn) As String
        If col.DataType.Name = "DateTime" Then
            Return "@da"
        ElseIf col.DataType.Name = "Double" Then
            Return "@f"
        Else
            Return "@" & col.DataType.Name.Substring(0, 1)
        End If

    End Function
    ''' <summary>
    ''' Maps the .NET type name of a column to its SqlDbType; any other type name is shown in a
    ''' message box.
    ''' </summary>
    Private Function Get_SqlDBType(ByVal col As DataColumn) As SqlDbType
        If col.DataType.Name = "Integer" Then
            Return SqlDbType.Int

        ElseIf col.DataType.Name = "Int32" Then
            Return SqlDbType.Int

        ElseIf col.DataType.Name = "String" Then

            Return SqlDbType.VarChar
        ElseIf col.DataType.Name = "Boolean" Then
            Return SqlDbType.Bit
        ElseIf col.DataType.Name = "DateTime" Then
            Return SqlDbType.DateTime
        ElseIf col.DataType.Name = "Double" Then
            Return SqlDbType.Float
        Else
            MsgBox(col.DataType.Name)

        End If
    End Function
    ''' <summary>
    ''' DataColumn.MaxLength is -1 unless a maximum length has been set, as it typically is for
    ''' non-string columns.
    ''' </summary>
    Private Function Get_Data_Fieldlen(ByVal col As DataColumn) As Integer
        Return col.MaxLength
    End Function
    ''' <summary>
    ''' BaseData must be loaded before the generators, because they read BaseData.Tables(0), and
    ''' Tabledata must already hold a loaded table. Any exception from building or updating is shown
    ''' and not rethrown.
    ''' </summary>
    Public Sub Save_Data()
        Load_BaseData()
        Try
            Generate_Update_Statement()
            Generate_Insert_Statement()

            ' The adapter runs UpdateCommand for modified rows and InsertCommand for added rows of
            ' Tabledata's first table, opening and closing the connection itself when it is
            ' closed.
            da.Update(Tabledata, Tabledata.Tables(0).TableName)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Disposes only the Tabledata DataSet.
    ''' </summary>
    Public Sub dispose()
        Tabledata.Dispose()
    End Sub
End Class
End Namespace

Imports System.Data
Imports System.Data.OleDb

Public Class mdbConnectClass

    Private mCn As OleDbConnection
    Private mDataSet As New DataSet("Microsoft.Jet.OleDb.4.0") ' Datasetใน Memory

    Public Sub New(ByVal stMdbPath As String)
        ' Provider=Microsoft.Jet.OleDb.4.0;Data Source=<PATH>
        Dim stStrCn As String = "Provider=Microsoft.Jet.OleDb.4.0;Data Source=" & stMdbPath

        ' ดูทรัพยากรในเครื่องที่อ่านได้ คือ Microsoft OLE DB Provider for Jet 4.0
        mCn = New OleDbConnection(stStrCn)
        ' Opened once. Every SqlToTable call reuses this connection.
        mCn.Open()
    End Sub

    ''' <summary>
    ''' All tables share one DataSet. Reusing a table name makes Fill merge rows into the
    ''' existing table.
    ''' </summary>
    Public Function SqlToTable(ByVal stSQL As String, ByVal stTableName As String) As mdbClass
        SqlToTable = New mdbClass(mCn, mDataSet, stSQL, stTableName)
    End Function

    Public ReadOnly Property DataSet() As DataSet
        Get
            ' ส่งก้อน DataSet ที่อาจจะมีหลาย ResultSet ออกมา เพื่อ Reuses ต่อไป
            Return mDataSet
        End Get
    End Property

End Class

Public Class mdbClass
    ' Object DataAdapter เพื่อดำเนินการตามสั่ง 
    Private mDataAdapter As OleDbDataAdapter

    ' มีผลกระทบในขั้นตอน Update
    Private mBuilder As OleDbCommandBuilder

    '  DataSet--> table --> DataView --> DataTable
    Private mDataView As DataView

    Public Sub New(ByVal obCn As OleDbConnection, _
                   ByVal objDataSet As DataSet, _
                   ByVal stSQL As String, _
                   ByVal stName As String)

        '  DataSet--> table --> DataView --> DataTable
        mDataAdapter = New OleDbDataAdapter

        '  SQl
        mDataAdapter.SelectCommand = New OleDbCommand(stSQL, obCn)

        ' VB.NET Update ข้อมูลได้ 
        mBuilder = New OleDbCommandBuilder(mDataAdapter)

        ' The connection is already open, so Fill leaves it open afterwards.
        mDataAdapter.Fill(objDataSet, stName)

        ' The view wraps the table in the shared DataSet, so edits through DataTable or
        ' DataView change that same table.
        mDataView = New DataView(objDataSet.Tables(stName))

    End Sub

    Public ReadOnly Property DataTable() As DataTable
        Get
            ' DataView --> DataTable
            Return mDataView.Table
        End Get
    End Property

    Public ReadOnly Property DataView() As DataView
        Get
            Return mDataView
        End Get
    End Property

    Public Sub Update()
        ' ใน build จะมี SQL-Command ที่การตรวจสอบ ทำการ update เป็น SQL-Statement
        mBuilder.GetUpdateCommand()
        ' The builder from the constructor generates INSERT, UPDATE and DELETE. That needs the
        ' SELECT to return a primary key or unique column.
        mDataAdapter.Update(mDataView.Table)
    End Sub

End Class

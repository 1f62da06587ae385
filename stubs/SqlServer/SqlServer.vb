' Stand-in for SQL Server, for running MigrVDB and its tests where no SQL Server can be had.
' A small server that speaks SQL Server's wire protocol (TDS) on 127.0.0.1 to Mono's SqlClient
' and hands every statement to SQLite (Mono.Data.Sqlite). It knows only what this program sends:
' PRELOGIN, LOGIN7, SQL batches, RPC calls of the procedures that the schema creates and of
' sp_executesql. Varchar columns compare case-insensitively, as under SQL Server's default
' collation. Start: mono SqlServer.exe <port> <database file> <schema file>; a new database file
' gets the schema (T-SQL batches split by GO) first.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Mono.Data.Sqlite

Module SqlServer

    Private db As SqliteConnection
    Private ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Sub Main(ByVal args As String())
        Dim isNew = Not File.Exists(args(1))
        db = New SqliteConnection("Data Source=" & args(1))
        db.Open()
        Dim w As New Tokens
        ' Procedures are kept as text in __procedures and run later as SQLite statements, rather
        ' than compiled as in SQL Server, so a body that SQLite cannot parse fails only when the
        ' procedure is called.
        Execute("CREATE TABLE IF NOT EXISTS __procedures (name varchar(255) PRIMARY KEY, body text)", New Dictionary(Of String, Object), w, False)
        If isNew Then
            For Each batch In Regex.Split(File.ReadAllText(args(2)), "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                If batch.Trim() <> "" Then Execute(batch, New Dictionary(Of String, Object), w, False)
            Next
        End If
        If w.ErrorText <> "" Then Console.Error.WriteLine(w.ErrorText) : Environment.Exit(1)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & args(0))
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client))
            t.IsBackground = True
            t.Start()
        Loop
    End Sub

    ''' <summary>
    ''' Answers one client's messages until it closes the connection.
    ''' </summary>
    Private Sub Serve(ByVal client As TcpClient)
        Using stream = client.GetStream()
            Do
                Dim type As Byte
                Dim message = ReadMessage(stream, type)
                If message Is Nothing Then Exit Do
                Dim r As New BinaryReader(New MemoryStream(message), Encoding.Unicode)
                Dim w As New Tokens
                Select Case type
                    Case &H12 ' PRELOGIN: VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS
                        Dim options = {New Byte() {11, 0, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0, 0, 0, 0}, New Byte() {0}}
                        Dim offset = options.Length * 5 + 1
                        For i = 0 To options.Length - 1
                            w.Write(CByte(i))
                            w.WriteBigEndian(offset)
                            w.WriteBigEndian(options(i).Length)
                            offset += options(i).Length
                        Next
                        w.Write(CByte(&HFF))
                        For Each o In options
                            w.Write(o)
                        Next
                    ' Unlike SQL Server, the stub ignores the LOGIN7 contents. It accepts any user
                    ' name and password, and its reply always names database ITSM and packet size
                    ' 4096, whatever the client asked for.
                    Case &H10 ' LOGIN7: LOGINACK, database, collation and packet size, DONE
                        Dim name = "MigrVDB SQL Server stand-in"
                        w.Write(CByte(&HAD))
                        w.Write(CUShort(10 + 2 * name.Length))
                        w.Write(New Byte() {1, &H74, 0, 0, 4})
                        w.BVarchar(name)
                        w.Write(New Byte() {11, 0, 0, 0})
                        w.Write(CByte(&HE3)) : w.Write(CUShort(3 + 2 * 4)) : w.Write(CByte(1)) : w.BVarchar("ITSM") : w.BVarchar("")
                        w.Write(CByte(&HE3)) : w.Write(CUShort(8)) : w.Write(CByte(7)) : w.Write(CByte(5)) : w.Write(Collation) : w.Write(CByte(0))
                        w.Write(CByte(&HE3)) : w.Write(CUShort(3 + 2 * 8)) : w.Write(CByte(4)) : w.BVarchar("4096") : w.BVarchar("4096")
                        w.Done(&HFD, 0, 0)
                    Case &H1 ' SQL batch
                        r.BaseStream.Position = r.ReadInt32()
                        Execute(New String(r.ReadChars(CInt((message.Length - r.BaseStream.Position) / 2))), New Dictionary(Of String, Object), w, False)
                    Case &H3 ' RPC
                        Rpc(r, w)
                    ' SQL Server would cancel the running request; here that batch has already
                    ' finished, so only the acknowledgement goes out.
                    Case &H6 ' attention
                        w.Done(&HFD, &H20, 0)
                    ' Any other message type, which SQL Server would answer, closes the connection
                    ' here.
                    Case Else
                        Exit Do
                End Select
                Send(stream, w.ToArray())
            Loop
        End Using
        client.Close()
    End Sub

    ''' <summary>
    ''' Runs a named procedure of the schema, or sp_executesql (@stmt, @params, then the values).
    ''' </summary>
    Private Sub Rpc(ByVal r As BinaryReader, ByVal w As Tokens)
        r.BaseStream.Position = r.ReadInt32()
        Dim length = r.ReadUInt16()
        Dim name As String
        If length = &HFFFF Then
            ' Of the well-known procedure IDs, only 10 (sp_executesql) is known; any other ID
            ' gives an empty name and then the not-found error.
            name = If(r.ReadUInt16() = 10, "sp_executesql", "")
        Else
            name = New String(r.ReadChars(length))
        End If
        r.ReadUInt16()
        Dim parameters As New Dictionary(Of String, Object)
        Dim values As New List(Of Object)
        Do While r.BaseStream.Position < r.BaseStream.Length
            Dim pname = New String(r.ReadChars(r.ReadByte()))
            r.ReadByte()
            Dim value = ReadValue(r)
            values.Add(value)
            If pname <> "" Then parameters(pname) = value
        Loop
        Dim sql As String
        If name.ToLower().EndsWith("sp_executesql") Then
            sql = values(0)
            parameters.Remove("@stmt")
            parameters.Remove("@params")
        Else
            SyncLock db
                Using cmd As New SqliteCommand("SELECT body FROM __procedures WHERE name = @name COLLATE NOCASE", db)
                    cmd.Parameters.AddWithValue("@name", Regex.Replace(name, "^(\[?dbo\]?\.)|\[|\]", ""))
                    sql = cmd.ExecuteScalar()
                End Using
            End SyncLock
            If sql Is Nothing Then
                w.ErrorToken("Could not find stored procedure '" & name & "'.")
                Exit Sub
            End If
        End If
        Execute(sql, parameters, w, True)
    End Sub

    ''' <summary>
    ''' One parameter value: TYPE_INFO, then the value (Nothing stands for Null).
    ''' </summary>
    Private Function ReadValue(ByVal r As BinaryReader) As Object
        Dim type = r.ReadByte()
        Select Case type
            Case &H26, &H68, &H6D, &H6F ' INTN, BITN, FLTN, DATETIMN
                r.ReadByte()
                Dim length = r.ReadByte()
                If length = 0 Then Return DBNull.Value
                Select Case type
                    Case &H26
                        Select Case length
                            Case 1 : Return CInt(r.ReadByte())
                            Case 2 : Return CInt(r.ReadInt16())
                            Case 4 : Return r.ReadInt32()
                            Case Else : Return r.ReadInt64()
                        End Select
                    Case &H68
                        Return r.ReadByte() <> 0
                    Case &H6D
                        If length = 4 Then Return CDbl(r.ReadSingle())
                        Return r.ReadDouble()
                    Case Else
                        If length = 4 Then Return New DateTime(1900, 1, 1).AddDays(r.ReadUInt16()).AddMinutes(r.ReadUInt16())
                        Return New DateTime(1900, 1, 1).AddDays(r.ReadInt32()).AddMilliseconds(Math.Round(r.ReadUInt32() * 10 / 3))
                End Select
            Case &HE7, &HA7, &HEF, &HAF ' NVARCHAR, BIGVARCHR, NCHAR, BIGCHAR with their collation
                Dim maxLength = r.ReadUInt16()
                r.ReadBytes(5)
                Dim bytes As New MemoryStream
                If maxLength = &HFFFF Then ' PLP: total length, then chunks up to a zero chunk
                    If r.ReadUInt64() = UInt64.MaxValue Then Return DBNull.Value
                    Dim chunk = r.ReadUInt32()
                    Do While chunk > 0
                        bytes.Write(r.ReadBytes(CInt(chunk)), 0, CInt(chunk))
                        chunk = r.ReadUInt32()
                    Loop
                Else
                    Dim length = r.ReadUInt16()
                    If length = &HFFFF Then Return DBNull.Value
                    bytes.Write(r.ReadBytes(length), 0, length)
                End If
                Dim text = If(type = &HE7 Or type = &HEF, Encoding.Unicode, Encoding.GetEncoding(28591))
                Return text.GetString(bytes.ToArray())
            Case Else
                ' Parameter types not listed above, such as decimal or binary, throw here, while
                ' SQL Server accepts them.
                Throw New NotSupportedException("parameter type 0x" & Hex(type))
        End Select
    End Function

    ''' <summary>
    ''' Runs the statements in SQLite and writes their result sets and row count, or the error.
    ''' CREATE PROCEDURE stores the body under its name; CREATE TABLE makes varchar columns NOCASE.
    ''' </summary>
    Private Sub Execute(ByVal sql As String, ByVal parameters As Dictionary(Of String, Object), ByVal w As Tokens, ByVal inProc As Boolean)
        Dim proc = Regex.Match(sql, "\bCREATE\s+PROC(?:EDURE)?\s+(?:\[?dbo\]?\.)?\[?(\w+)\]?.*?\bAS\b(.*)$", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
        If proc.Success Then
            sql = "INSERT OR REPLACE INTO __procedures (name, body) VALUES (@name, @body)"
            parameters = New Dictionary(Of String, Object) From {{"@name", proc.Groups(1).Value}, {"@body", proc.Groups(2).Value}}
        ElseIf Regex.IsMatch(sql, "\bCREATE\s+TABLE\b", RegexOptions.IgnoreCase) Then
            ' Only varchar(n) and nvarchar(n) get NOCASE. Columns of type char(n), varchar(max)
            ' and text compare case-sensitively in SQLite, unlike under SQL Server's default
            ' collation.
            sql = Regex.Replace(sql, "\bn?varchar\s*\(\s*\d+\s*\)", "$0 COLLATE NOCASE", RegexOptions.IgnoreCase)
        End If
        Dim doneToken As Byte = If(inProc, &HFF, &HFD)
        SyncLock db
            Try
                ' Apart from these two rewrites the text goes to SQLite unchanged, so T-SQL that
                ' SQLite does not understand fails with SQLite's error message, not SQL Server's.
                Using cmd As New SqliteCommand(sql, db)
                    For Each p In parameters
                        cmd.Parameters.AddWithValue(p.Key, p.Value)
                    Next
                    Using reader = cmd.ExecuteReader()
                        Do
                            If reader.FieldCount > 0 Then WriteResult(reader, w, doneToken)
                        Loop While reader.NextResult()
                        w.Done(doneToken, &H10, Math.Max(reader.RecordsAffected, 0))
                    End Using
                End Using
            Catch ex As Exception
                w.ErrorToken(ex.Message)
                Exit Sub
            End Try
        End SyncLock
        If inProc Then
            w.Write(CByte(&H79))
            ' The return status is always 0, whereas SQL Server returns the value given by the
            ' procedure's RETURN.
            w.Write(0)
            w.Done(&HFE, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' COLMETADATA, ROWs and DONE for one result set. A column's type comes from its declared type,
    ''' else from its first value: int, bit, datetime, float, and anything else as nvarchar(max).
    ''' </summary>
    Private Sub WriteResult(ByVal reader As SqliteDataReader, ByVal w As Tokens, ByVal doneToken As Byte)
        Dim rows As New List(Of Object())
        Do While reader.Read()
            Dim row(reader.FieldCount - 1) As Object
            reader.GetValues(row)
            rows.Add(row)
        Loop
        Dim kinds(reader.FieldCount - 1) As Char
        w.Write(CByte(&H81))
        w.Write(CUShort(reader.FieldCount))
        For i = 0 To reader.FieldCount - 1
            Dim declared = reader.GetDataTypeName(i).ToLower()
            If declared = "" Then
                declared = "char"
                For Each row In rows
                    If row(i) IsNot DBNull.Value Then declared = row(i).GetType().Name.ToLower() : Exit For
                Next
            End If
            kinds(i) = If(declared.Contains("int"), "i"c, If(declared.Contains("bit") Or declared.Contains("bool"), "b"c,
                       If(declared.Contains("date"), "d"c, If(declared.Contains("float") Or declared.Contains("double") Or declared.Contains("real"), "f"c, "s"c))))
            w.Write(0)
            w.Write(CUShort(1))
            Select Case kinds(i)
                ' All integer columns, including tinyint, smallint and bigint, go out as 4-byte
                ' int, where SQL Server sends each type at its own size.
                Case "i"c : w.Write(New Byte() {&H26, 4})
                Case "b"c : w.Write(New Byte() {&H68, 1})
                Case "d"c : w.Write(New Byte() {&H6F, 8})
                Case "f"c : w.Write(New Byte() {&H6D, 8})
                Case Else : w.Write(New Byte() {&HE7, &HFF, &HFF}) : w.Write(Collation)
            End Select
            w.BVarchar(reader.GetName(i))
        Next
        For Each row In rows
            w.Write(CByte(&HD1))
            For i = 0 To row.Length - 1
                Dim value = row(i)
                Select Case kinds(i)
                    Case "s"c
                        If value Is DBNull.Value Then
                            w.Write(UInt64.MaxValue)
                        Else
                            Dim bytes = Encoding.Unicode.GetBytes(Convert.ToString(value))
                            w.Write(CULng(bytes.Length))
                            If bytes.Length > 0 Then w.Write(bytes.Length) : w.Write(bytes)
                            w.Write(0)
                        End If
                    Case Else
                        If value Is DBNull.Value Then
                            w.Write(CByte(0))
                        ElseIf kinds(i) = "i"c Then
                            w.Write(CByte(4)) : w.Write(Convert.ToInt32(value))
                        ElseIf kinds(i) = "b"c Then
                            w.Write(CByte(1)) : w.Write(CByte(If(Convert.ToBoolean(value), 1, 0)))
                        ElseIf kinds(i) = "f"c Then
                            w.Write(CByte(8)) : w.Write(Convert.ToDouble(value))
                        Else
                            Dim d = Convert.ToDateTime(value)
                            w.Write(CByte(8))
                            w.Write((d.Date - New DateTime(1900, 1, 1)).Days)
                            w.Write(CUInt(Math.Min(Math.Round(d.TimeOfDay.TotalMilliseconds * 3 / 10), 25919999)))
                        End If
                End Select
            Next
        Next
        w.Done(doneToken, &H11, rows.Count)
    End Sub

    ''' <summary>
    ''' A whole message: packets of an 8-byte header and data, up to the one marked last.
    ''' Nothing when the client has closed the connection.
    ''' </summary>
    Private Function ReadMessage(ByVal stream As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Do
            Dim header = ReadExactly(stream, 8)
            If header Is Nothing Then Return Nothing
            type = header(0)
            Dim data = ReadExactly(stream, header(2) * 256 + header(3) - 8)
            If data Is Nothing Then Return Nothing
            message.Write(data, 0, data.Length)
            If (header(1) And 1) = 1 Then Return message.ToArray()
        Loop
    End Function

    Private Function ReadExactly(ByVal stream As Stream, ByVal count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim done = 0
        Do While done < count
            Dim n = stream.Read(buffer, done, count - done)
            If n = 0 Then Return Nothing
            done += n
        Loop
        Return buffer
    End Function

    ''' <summary>
    ''' Sends a reply (packet type 4) in packets of at most 4096 bytes.
    ''' </summary>
    Private Sub Send(ByVal stream As Stream, ByVal data As Byte())
        Dim offset = 0
        Dim id As Byte = 1
        Do
            Dim size = Math.Min(4096 - 8, data.Length - offset)
            Dim last = offset + size >= data.Length
            Dim header As Byte() = {4, CByte(If(last, 1, 0)), CByte((size + 8) >> 8), CByte((size + 8) And &HFF), 0, 0, id, 0}
            stream.Write(header, 0, 8)
            stream.Write(data, offset, size)
            offset += size
            id = CByte((id + 1) Mod 256)
            If last Then Exit Do
        Loop
        stream.Flush()
    End Sub

    ''' <summary>
    ''' The tokens of one reply, little-endian.
    ''' </summary>
    Private Class Tokens
        Inherits BinaryWriter

        Public ErrorText As String = ""

        Public Sub New()
            MyBase.New(New MemoryStream, Encoding.Unicode)
        End Sub

        Public Function ToArray() As Byte()
            Return CType(BaseStream, MemoryStream).ToArray()
        End Function

        Public Sub WriteBigEndian(ByVal value As Integer)
            Write(CByte(value >> 8))
            Write(CByte(value And &HFF))
        End Sub

        Public Sub BVarchar(ByVal text As String)
            Write(CByte(text.Length))
            Write(Encoding.Unicode.GetBytes(text))
        End Sub

        Public Sub Done(ByVal token As Byte, ByVal status As Integer, ByVal count As Long)
            Write(token)
            Write(CUShort(status))
            Write(CUShort(0))
            Write(count)
        End Sub

        ''' <summary>
        ''' ERROR (number 50000, state 1, class 16) and DONE with the error bit.
        ''' </summary>
        Public Sub ErrorToken(ByVal message As String)
            ErrorText &= message & Environment.NewLine
            Dim server = "ITSM"
            Write(CByte(&HAA))
            Write(CUShort(4 + 1 + 1 + 2 + 2 * message.Length + 1 + 2 * server.Length + 1 + 4))
            ' Every error carries number 50000 and class 16, whereas SQL Server gives each error
            ' its own number and severity.
            Write(50000)
            Write(CByte(1))
            Write(CByte(16))
            Write(CUShort(message.Length))
            Write(Encoding.Unicode.GetBytes(message))
            BVarchar(server)
            BVarchar("")
            Write(0)
            Done(&HFD, 2, 0)
        End Sub
    End Class
End Module

' Stand-in for SQL Server, for the tests and the examples: not SQL Server. It answers the SQL Browser
' on UDP 1434 with the TCP port of its one instance, and speaks the part of TDS that
' System.Data.SqlClient uses: pre-login (encryption not supported, so no TLS), login (any user is
' accepted), SQL batches and sp_executesql with typed parameters, result sets and errors. Each SQL
' text and its parameters go as they come to SQLite, in a database file made from the schema script
' when it is missing. It listens on 127.0.0.1 only.
' Settings: --port (1433), --file (DTDATA.db), --instance (SQLDTRF), --schema (Calculations.sql
' beside the program).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Microsoft.Data.Sqlite

''' <summary>
''' Runs one SQLite database behind a TDS listener: Main opens or creates the database file and
''' starts the browser thread, then serves each accepted connection on its own thread. Each
''' connection reads whole messages, dispatches them by packet type and sends back a token stream
''' built in memory. Statements from every connection share the one SqliteConnection under a lock,
''' so they run one at a time.
''' </summary>
Module SqlServerStub
    Private Db As SqliteConnection
    Private ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}   'Latin1_General_CI_AS

    Sub Main(ByVal args() As String)
        Dim port As Integer = CInt(Setting(args, "--port", "1433"))
        Dim file As String = Setting(args, "--file", "DTDATA.db")
        Dim instance As String = Setting(args, "--instance", "SQLDTRF")
        Dim schema As String = Setting(args, "--schema", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Calculations.sql"))
        Dim isNew As Boolean = Not IO.File.Exists(file)
        SQLitePCL.raw.SetProvider(New SQLitePCL.SQLite3Provider_sqlite3())   'the system's libsqlite3
        Db = New SqliteConnection("Data Source=" & file)
        Db.Open()
        If isNew Then
            Using cmd As New SqliteCommand(IO.File.ReadAllText(schema), Db)
                cmd.ExecuteNonQuery()
            End Using
        End If
        Dim browser As New Thread(Sub() Browse(instance, port)) With {.IsBackground = True}
        browser.Start()
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in: instance " & instance & " on 127.0.0.1:" & port & ", file " & file)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    Private Function Setting(ByVal args() As String, ByVal name As String, ByVal fallback As String) As String
        Dim i As Integer = Array.IndexOf(args, name)
        If i >= 0 AndAlso i + 1 < args.Length Then Return args(i + 1)
        Return fallback
    End Function

    ''' <summary>SQL Browser: answers an instance request (4) or a list request (2, 3) with the TCP port.</summary>
    Private Sub Browse(ByVal instance As String, ByVal port As Integer)
        Using udp As New UdpClient(New IPEndPoint(IPAddress.Loopback, 1434))
            Do
                Dim from As New IPEndPoint(IPAddress.Any, 0)
                Dim req As Byte() = udp.Receive(from)
                If req.Length = 0 Then Continue Do
                If req(0) = 4 Then
                    Dim asked As String = Encoding.ASCII.GetString(req, 1, req.Length - 1).TrimEnd(Chr(0))
                    If Not String.Equals(asked, instance, StringComparison.OrdinalIgnoreCase) Then Continue Do
                ElseIf req(0) <> 2 AndAlso req(0) <> 3 Then
                    Continue Do
                End If
                Dim text As Byte() = Encoding.ASCII.GetBytes("ServerName;" & Dns.GetHostName() & ";InstanceName;" & instance &
                    ";IsClustered;No;Version;15.0.2000.5;tcp;" & port & ";;")
                Dim answer(text.Length + 2) As Byte
                answer(0) = 5
                answer(1) = CByte(text.Length And &HFF)
                answer(2) = CByte(text.Length >> 8)
                text.CopyTo(answer, 3)
                udp.Send(answer, answer.Length, from)
            Loop
        End Using
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Try
            Using client
                Dim s As NetworkStream = client.GetStream()
                Do
                    Dim type As Byte
                    Dim msg As Byte() = ReadMessage(s, type)
                    If msg Is Nothing Then Exit Do
                    Select Case type
                        Case &H12 : WriteMessage(s, PreLogin())
                        Case &H10 : WriteMessage(s, LoginAck())
                        Case &H1 : WriteMessage(s, Batch(msg))
                        Case &H3 : WriteMessage(s, Rpc(msg))
                        Case &H6 : WriteMessage(s, Done(&HFD, &H20, 0, 0))
                        Case Else : Exit Do
                    End Select
                Loop
            End Using
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>Reads the packets of one message up to the end-of-message flag; Nothing when the client has gone.</summary>
    Private Function ReadMessage(ByVal s As Stream, ByRef type As Byte) As Byte()
        Dim body As New MemoryStream()
        Dim header(7) As Byte
        Do
            If Not ReadFull(s, header, 8) Then Return Nothing
            type = header(0)
            Dim length As Integer = (CInt(header(2)) << 8) Or header(3)
            Dim data(length - 9) As Byte
            If Not ReadFull(s, data, length - 8) Then Return Nothing
            body.Write(data, 0, data.Length)
            If (header(1) And 1) = 1 Then Return body.ToArray()
        Loop
    End Function

    Private Function ReadFull(ByVal s As Stream, ByVal buffer As Byte(), ByVal count As Integer) As Boolean
        Dim got As Integer = 0
        While got < count
            Dim n As Integer = s.Read(buffer, got, count - got)
            If n <= 0 Then Return False
            got += n
        End While
        Return True
    End Function

    ''' <summary>Sends a tabular-result message in packets of at most 4096 bytes.</summary>
    Private Sub WriteMessage(ByVal s As Stream, ByVal payload As Byte())
        Dim offset As Integer = 0
        Dim packetId As Integer = 1
        Do
            Dim size As Integer = Math.Min(4088, payload.Length - offset)
            Dim last As Boolean = offset + size >= payload.Length
            Dim header As Byte() = {4, CByte(If(last, 1, 0)), CByte((size + 8) >> 8), CByte((size + 8) And &HFF), 0, 0, CByte(packetId And &HFF), 0}
            s.Write(header, 0, 8)
            s.Write(payload, offset, size)
            offset += size
            packetId += 1
            If last Then Exit Do
        Loop
    End Sub

    Private Function PreLogin() As Byte()
        ' Options VERSION, ENCRYPTION (2 = not supported), INSTOPT, MARS, then their data.
        Return {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
                15, 0, 7, &HD0, 0, 0, 2, 0, 0}
    End Function

    Private Function LoginAck() As Byte()
        Dim m As New MemoryStream()
        Dim w As New BinaryWriter(m)
        Dim prog As Byte() = Encoding.Unicode.GetBytes("SQL stand-in")
        w.Write(CByte(&HAD))
        w.Write(CUShort(1 + 4 + 1 + prog.Length + 4))
        w.Write(CByte(1))
        w.Write(New Byte() {&H74, 0, 0, 4})                         'TDS 7.4, high byte first
        w.Write(CByte(prog.Length \ 2))
        w.Write(prog)
        w.Write(New Byte() {15, 0, 7, &HD0})
        ' The client is always told its database is DTDATA and the login record is never read,
        ' whereas SQL Server switches to the database named in the login.
        EnvChange(w, 1, Encoding.Unicode.GetBytes("DTDATA"), Encoding.Unicode.GetBytes("master"), True)
        EnvChange(w, 7, Collation, New Byte() {}, False)
        w.Write(Done(&HFD, 0, 0, 0))
        Return m.ToArray()
    End Function

    Private Sub EnvChange(ByVal w As BinaryWriter, ByVal type As Byte, ByVal newValue As Byte(), ByVal oldValue As Byte(), ByVal isText As Boolean)
        Dim div As Integer = If(isText, 2, 1)
        w.Write(CByte(&HE3))
        w.Write(CUShort(3 + newValue.Length + oldValue.Length))
        w.Write(type)
        w.Write(CByte(newValue.Length \ div))
        w.Write(newValue)
        w.Write(CByte(oldValue.Length \ div))
        w.Write(oldValue)
    End Sub

    Private Function Done(ByVal token As Byte, ByVal status As Integer, ByVal curCmd As Integer, ByVal rows As Long) As Byte()
        Dim m As New MemoryStream()
        Dim w As New BinaryWriter(m)
        w.Write(token)
        w.Write(CUShort(status))
        w.Write(CUShort(curCmd))
        w.Write(rows)
        Return m.ToArray()
    End Function

    ''' <summary>Skips ALL_HEADERS at the start of a batch or RPC request.</summary>
    Private Function SkipHeaders(ByVal r As BinaryReader) As BinaryReader
        Dim total As Integer = r.ReadInt32()
        r.ReadBytes(total - 4)
        Return r
    End Function

    Private Function Batch(ByVal msg As Byte()) As Byte()
        Dim r As BinaryReader = SkipHeaders(New BinaryReader(New MemoryStream(msg)))
        Dim sql As String = Encoding.Unicode.GetString(r.ReadBytes(msg.Length - CInt(r.BaseStream.Position)))
        Return Execute(sql, New List(Of SqliteParameter), &HFD)
    End Function

    ''' <summary>sp_executesql: the statement, the declarations, then the named parameters.</summary>
    Private Function Rpc(ByVal msg As Byte()) As Byte()
        Dim r As BinaryReader = SkipHeaders(New BinaryReader(New MemoryStream(msg)))
        Dim nameLength As Integer = r.ReadUInt16()
        Dim proc As String = If(nameLength = &HFFFF, r.ReadUInt16().ToString(), Encoding.Unicode.GetString(r.ReadBytes(nameLength * 2)))
        r.ReadUInt16()                                              'option flags
        ' Only sp_executesql is run; SQL Server would run any stored procedure by name or id,
        ' while here every other one gets an error reply.
        If proc <> "10" AndAlso Not proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            Return ErrorReply("Procedure " & proc & " is not served by the SQL stand-in", &HFE)
        End If
        Dim values As New List(Of SqliteParameter)
        Try
            While r.BaseStream.Position < msg.Length
                Dim name As String = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
                r.ReadByte()                                        'status flags
                values.Add(New SqliteParameter(name, If(ReadValue(r), DBNull.Value)))
            End While
        Catch ex As NotSupportedException
            Return ErrorReply(ex.Message, &HFE)
        End Try
        Dim sql As String = CStr(values(0).Value)
        values.RemoveRange(0, Math.Min(2, values.Count))
        Return Execute(sql, values, &HFF)
    End Function

    ''' <summary>Reads a parameter's TYPE_INFO and value: integers, bit, float and character types.</summary>
    Private Function ReadValue(ByVal r As BinaryReader) As Object
        Dim type As Byte = r.ReadByte()
        Select Case type
            Case &H26, &H68, &H6D                                   'INTN, BITN, FLTN
                r.ReadByte()
                Dim length As Integer = r.ReadByte()
                If length = 0 Then Return Nothing
                Dim data As Byte() = r.ReadBytes(length)
                If type = &H68 Then Return data(0) <> 0
                If type = &H6D Then Return If(length = 4, CDbl(BitConverter.ToSingle(data, 0)), BitConverter.ToDouble(data, 0))
                Dim v As Long = 0
                For i As Integer = length - 1 To 0 Step -1
                    v = (v << 8) Or data(i)
                Next
                If length < 8 AndAlso (data(length - 1) And &H80) <> 0 Then v -= 1L << (8 * length)
                Return v
            Case &HE7, &HEF, &HA7, &HAF                             'NVARCHAR, NCHAR, VARCHAR, CHAR
                Dim maxLength As Integer = r.ReadUInt16()
                r.ReadBytes(5)                                      'collation
                Dim enc As Encoding = If(type = &HE7 OrElse type = &HEF, Encoding.Unicode, Encoding.GetEncoding(1252))
                If maxLength <> &HFFFF Then
                    Dim length As Integer = r.ReadUInt16()
                    If length = &HFFFF Then Return Nothing
                    Return enc.GetString(r.ReadBytes(length))
                End If
                If r.ReadUInt64() = ULong.MaxValue Then Return Nothing  'PLP: chunks up to a zero length
                Dim text As New MemoryStream()
                Do
                    Dim chunk As Integer = r.ReadInt32()
                    If chunk = 0 Then Exit Do
                    text.Write(r.ReadBytes(chunk), 0, chunk)
                Loop
                Return enc.GetString(text.ToArray())
            ' Parameters of any other type, such as datetime, decimal or varbinary, are refused
            ' with an error, where SQL Server accepts them.
            Case Else
                Throw New NotSupportedException("TDS type 0x" & type.ToString("X2") & " is not served by the SQL stand-in")
        End Select
    End Function

    ''' <summary>Runs the SQL on SQLite and answers each statement's result set or row count.</summary>
    Private Function Execute(ByVal sql As String, ByVal values As List(Of SqliteParameter), ByVal doneToken As Byte) As Byte()
        Dim m As New MemoryStream()
        Dim w As New BinaryWriter(m)
        Try
            SyncLock Db
                Using cmd As New SqliteCommand(sql, Db)
                    cmd.Parameters.AddRange(values)
                    Using rdr As SqliteDataReader = cmd.ExecuteReader()
                        Dim counted As Integer = 0
                        Do
                            If rdr.FieldCount > 0 Then
                                Dim rows As Long = WriteRows(w, rdr)
                                w.Write(Done(doneToken, &H11, &HC1, rows))
                            Else
                                Dim affected As Integer = Math.Max(rdr.RecordsAffected, 0)
                                w.Write(Done(doneToken, &H11, 0, affected - counted))
                                counted = affected
                            End If
                        Loop While rdr.NextResult()
                    End Using
                End Using
            End SyncLock
        Catch ex As Exception
            Return ErrorReply(ex.Message, If(doneToken = &HFF, &HFE, &HFD))
        End Try
        If doneToken = &HFF Then
            w.Write(CByte(&H79))                                    'RETURNSTATUS 0
            w.Write(0)
            w.Write(Done(&HFE, 0, 0, 0))
        Else
            w.Write(Done(&HFD, 0, 0, 0))
        End If
        Return m.ToArray()
    End Function

    ''' <summary>Column TDS type and byte length from the declared SQL type (its size left out), else from the
    ''' value's storage class; text of any kind goes as nvarchar, as it was written.</summary>
    Private Sub ColumnType(ByVal declared As String, ByRef type As Byte, ByRef size As Integer)
        ' Result columns only ever go out as intn, bitn, 8-byte float or nvarchar. A column
        ' declared real goes as 8 bytes where SQL Server sends 4. Dates, decimals and binary
        ' columns fall to the nvarchar case, so SqlClient reads them as strings rather than as
        ' their SQL Server types.
        Select Case declared.Trim().ToLowerInvariant()
            Case "tinyint" : type = &H26 : size = 1
            Case "smallint" : type = &H26 : size = 2
            Case "int" : type = &H26 : size = 4
            Case "integer", "bigint" : type = &H26 : size = 8
            Case "bit" : type = &H68 : size = 1
            Case "real", "float", "double" : type = &H6D : size = 8
            Case Else : type = &HE7 : size = 8000
        End Select
    End Sub

    Private Function WriteRows(ByVal w As BinaryWriter, ByVal rdr As SqliteDataReader) As Long
        Dim n As Integer = rdr.FieldCount
        Dim types(n - 1) As Byte
        Dim sizes(n - 1) As Integer
        w.Write(CByte(&H81))
        w.Write(CUShort(n))
        For i As Integer = 0 To n - 1
            ColumnType(rdr.GetDataTypeName(i), types(i), sizes(i))
            w.Write(0)                                              'user type
            w.Write(CUShort(1))                                     'nullable
            w.Write(types(i))
            If types(i) = &HE7 Then
                w.Write(CUShort(sizes(i)))
                w.Write(Collation)
            Else
                w.Write(CByte(sizes(i)))
            End If
            Dim name As String = rdr.GetName(i)
            w.Write(CByte(name.Length))
            w.Write(Encoding.Unicode.GetBytes(name))
        Next
        Dim rows As Long = 0
        While rdr.Read()
            rows += 1
            w.Write(CByte(&HD1))
            For i As Integer = 0 To n - 1
                Dim v As Object = rdr.GetValue(i)
                If types(i) = &HE7 Then
                    If IsDBNull(v) Then
                        w.Write(CUShort(&HFFFF))
                    Else
                        Dim text As String = Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
                        w.Write(CUShort(text.Length * 2))
                        w.Write(Encoding.Unicode.GetBytes(text))
                    End If
                ElseIf IsDBNull(v) Then
                    w.Write(CByte(0))
                ElseIf types(i) = &H6D Then
                    w.Write(CByte(8))
                    w.Write(Convert.ToDouble(v))
                Else
                    w.Write(CByte(sizes(i)))
                    w.Write(BitConverter.GetBytes(Convert.ToInt64(v)), 0, sizes(i))
                End If
            Next
        End While
        Return rows
    End Function

    Private Function ErrorReply(ByVal text As String, ByVal doneToken As Byte) As Byte()
        Dim m As New MemoryStream()
        Dim w As New BinaryWriter(m)
        Dim message As Byte() = Encoding.Unicode.GetBytes(text)
        Dim server As Byte() = Encoding.Unicode.GetBytes("SQL stand-in")
        w.Write(CByte(&HAA))
        w.Write(CUShort(4 + 1 + 1 + 2 + message.Length + 1 + server.Length + 1 + 4))
        w.Write(50000)                                              'number
        w.Write(CByte(1))                                           'state
        w.Write(CByte(16))                                          'class
        w.Write(CUShort(message.Length \ 2))
        w.Write(message)
        w.Write(CByte(server.Length \ 2))
        w.Write(server)
        w.Write(CByte(0))                                           'procedure
        w.Write(1)                                                  'line
        w.Write(Done(doneToken, 2, 0, 0))
        Return m.ToArray()
    End Function
End Module
